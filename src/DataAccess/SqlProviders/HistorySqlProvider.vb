Imports System.Collections.Generic
Imports System.Data
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.SqlProviders
    ''' <summary>
    ''' Runs the SQL for the ePackageHistory table through the Insert and Delete helpers of
    ''' ADataHelper: CreateRecord adds one row built from an IHistoricalRecord, and
    ''' DeleteHistoryForPackage removes rows by package id.
    ''' </summary>
    Friend Class HistorySqlProvider
        Inherits ADataHelper

        ''' <summary>
        ''' The timestamp comes from this machine's local clock at insert time, not from the record.
        ''' </summary>
        Public Function CreateRecord(record As IHistoricalRecord) As Boolean
            ' The batch ends with SELECT SCOPE_IDENTITY(), which yields the identity of the row
            ' just inserted; an id above zero, such as 42, gives True.
            Return Insert(Of Integer)("INSERT INTO ePackageHistory (StatusID, ePackageID, DateTime, UserID, Title, Details, Workstation) VALUES (@StatusID,@ePackageID,@DateTime,@UserID,@Title,@Details,@Workstation) SELECT SCOPE_IDENTITY()", _GetHistoryParameters(record)) > 0

        End Function

        ''' <summary>
        ''' Removes every history entry for the package.
        ''' </summary>
        Friend Sub DeleteHistoryForPackage(package As IRequestPackage)
            Const query As String = "DELETE FROM ePackageHistory WHERE ePackageID = @ePackageID"
            ' Parameters here are built without a DbType, unlike those in OptionsSqlProvider.
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@ePackageID", package.ePackageId)
                }
            Delete(query, parameters)
        End Sub

        Private Function _GetHistoryParameters(record As IHistoricalRecord) As IEnumerable(Of IDbDataParameter)
            Return New List(Of IDbDataParameter) From
            {
                New Parameter("@StatusID", record.StatusType), _
                New Parameter("@ePackageID", record.ePackageId), _
                New Parameter("@DateTime", DateTime.Now), _
                New Parameter("@UserID", record.UserId), _
                New Parameter("@Title", record.Title), _
                New Parameter("@Details", record.Details), _
                New Parameter("@Workstation", record.Workstation)
                }
        End Function
    End Class
End Namespace
