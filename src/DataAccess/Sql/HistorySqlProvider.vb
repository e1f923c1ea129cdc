' Stores and removes package history in ePackageHistory. CreateRecord inserts one row built by
' GetHistoryParameters and counts it a success when the identity from the trailing SCOPE_IDENTITY
' select is positive. DeleteHistoryForPackage removes all rows for the package's id.
Imports System.Data.SqlClient

Namespace DataAccess.Sql
Class HistorySqlProvider
    Inherits ADataHelper

    Public Function CreateRecord(ByVal record As IHistoricalRecord) As Boolean
        Dim resultId = Insert(Of Integer)("INSERT INTO ePackageHistory (StatusID, ePackageID, DateTime, UserID, Title, Details, Workstation) VALUES (@StatusID,@ePackageID,@DateTime,@UserID,@Title,@Details,@Workstation) SELECT SCOPE_IDENTITY()", GetHistoryParameters(record))
        Return resultId > 0
    End Function

    Friend Sub DeleteHistoryForPackage(ByVal package As IRequestPackage)
        Dim sql As String = "DELETE FROM ePackageHistory WHERE ePackageID = @ePackageID"
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@ePackageID", package.ePackageId)
        }
        Delete(sql, parameters)
    End Sub

    Private Function GetHistoryParameters(ByVal record As IHistoricalRecord) As IEnumerable(Of IDbDataParameter)
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@StatusID", record.StatusType),
            New Parameter("@ePackageID", record.ePackageId),
            New Parameter("@DateTime", Date.Now),
            New Parameter("@UserID", record.UserId),
            New Parameter("@Title", record.Title),
            New Parameter("@Details", record.Details),
            New Parameter("@Workstation", record.Workstation)
        }
        Return parameters
    End Function
End Class
End Namespace
