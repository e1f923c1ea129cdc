Imports System.Data.SqlClient
Imports ERecordingModule.DataAccess
Imports System.Data

Namespace Sql
Public Class RejectionsProvider
    Inherits ADataHelper

    ''' <summary>
    ''' The result reflects only the last error in the loop, and a status with no errors gives
    ''' False.
    ''' </summary>
    Public Function SavePackageRejections(ByVal ePackageID As Integer, ByVal status As IStatus) As Boolean
        'insert foreach RecordingError
        Dim id As Integer = -1
        For Each rejection As IRecordingError In status.Errors
            ' A failed insert is swallowed so that the remaining errors are still attempted.
            Try
                id = Insert(Of Integer)("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", getRejectionParamters(ePackageID, rejection))

            Catch ex As Exception
                'insert failed probably because of duplicate... we just continue
                id = -1
            End Try

        Next
        Return id > 0
    End Function

    Private Function getRejectionParamters(ByVal ePackageId As Integer, ByVal rejection As IRecordingError)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New ERecordingModule.DataAccess.Parameter("@ID", DbType.Int32, rejection.Id))
        pars.Add(New ERecordingModule.DataAccess.Parameter("@ePackageID", DbType.Int32, ePackageId))
        pars.Add(New ERecordingModule.DataAccess.Parameter("@eRejectionReasonID", DbType.Int32, rejection.RejectionReasonId))
        pars.Add(New ERecordingModule.DataAccess.Parameter("@eRejectionText", DbType.String, rejection.RejectionReason))
        pars.Add(New ERecordingModule.DataAccess.Parameter("@PRIADocIndex", DbType.Int32, rejection.PRIADocumentIndex))
        Return pars
    End Function
End Class
End Namespace
