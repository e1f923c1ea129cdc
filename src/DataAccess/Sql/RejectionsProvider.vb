' Stores rejection data in two tables: per-package rejection rows in ePackageRejections and the
' list of rejection reasons in eRejectionReasons. Each method builds its own parameter list and
' runs one statement through the ADataHelper Insert, Update or Delete helpers. The exception is
' SavePackageRejections, which runs one insert per error.
Namespace DataAccess.Sql
Public Class RejectionsProvider
    Inherits ADataHelper

    ''' <summary>
    ''' One ePackageRejections row per error. The result reflects only the last error in the loop,
    ''' and a status with no errors gives False.
    ''' </summary>
    Public Function SavePackageRejections(ByVal ePackageID As Integer, ByVal status As IStatus) As Boolean
        'insert foreach RecordingError
        Dim id As Integer = -1
        ' Each insert has its own Try, so a failing row is skipped and the remaining errors are
        ' still tried. With two errors where the first insert succeeds and the second throws, id
        ' ends at -1 and the result is False; in the reverse order the result is True.
        For Each rejection As IRecordingError In status.Errors
            Try
                id = Insert(Of Integer)("INSERT INTO ePackageRejections (ePackageID, eRejectionReasonID, eRejectionText, PRIADocIndex) VALUES (@ePackageID, @eRejectionReasonID, @eRejectionText, @PRIADocIndex) SELECT SCOPE_IDENTITY()", getRejectionParamters(ePackageID, rejection))

            Catch ex As Exception
                'insert failed probably because of duplicate... we just continue
                id = -1
            End Try

        Next
        Return id > 0
    End Function

    Friend Sub RemoveRejectionsForPackage(ByVal package As IRequestPackage)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@ePackageID", DbType.Int32, package.ePackageId))
        ' Removes every rejection row for the package's id in one statement.
        Delete("DELETE FROM ePackageRejections WHERE ePackageID = @ePackageID", pars)
    End Sub

    ''' <summary>
    ''' Inserts a reason without an id, updates the one with its id; returns the reason's id.
    ''' </summary>
    Friend Function SaveRejectionReason(ByVal reason As IRecordingError) As Integer
        Dim pars As New List(Of IDbDataParameter)
        ' The same parameter list serves both statements; the insert does not use
        ' @eRejectionReasonID.
        pars.Add(New Parameter("@eRejectionReasonID", DbType.Int32, reason.RejectionReasonId))
        pars.Add(New Parameter("@Reason", DbType.String, reason.Message))
        pars.Add(New Parameter("@Active", DbType.Boolean, reason.IsActive))
        pars.Add(New Parameter("@SortOrder", DbType.Int32, reason.SortOrder))
        If reason.RejectionReasonId > 0 Then
            Update("UPDATE eRejectionReasons SET Reason = @Reason, Active = @Active, SortOrder = @SortOrder WHERE eRejectionReasonID = @eRejectionReasonID", pars)
            ' The existing id is returned even when the update matched no row.
            Return reason.RejectionReasonId
        End If
        Return Insert(Of Integer)("INSERT INTO eRejectionReasons (Reason, Active, SortOrder) VALUES (@Reason, @Active, @SortOrder) SELECT SCOPE_IDENTITY()", pars)
    End Function

    Friend Sub RemoveRejectionReason(ByVal reason As IRecordingError)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@eRejectionReasonID", DbType.Int32, reason.RejectionReasonId))
        Delete("DELETE FROM eRejectionReasons WHERE eRejectionReasonID = @eRejectionReasonID", pars)
    End Sub

    Private Function getRejectionParamters(ByVal ePackageId As Integer, ByVal rejection As IRecordingError)
        Dim pars As New List(Of IDbDataParameter)
        ' Builds the parameters for one ePackageRejections row, pairing the package id with the
        ' error's reason id, message text and PRIADocumentIndex.
        pars.Add(New Parameter("@ID", DbType.Int32, rejection.Id))
        pars.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        pars.Add(New Parameter("@eRejectionReasonID", DbType.Int32, rejection.RejectionReasonId))
        pars.Add(New Parameter("@eRejectionText", DbType.String, rejection.Message))
        pars.Add(New Parameter("@PRIADocIndex", DbType.Int32, rejection.PRIADocumentIndex))
        Return pars
    End Function
End Class
End Namespace
