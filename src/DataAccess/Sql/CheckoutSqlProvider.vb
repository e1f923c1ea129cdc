' Records and clears package checkouts in the Checkouts table through parameterized SQL sent to
' the inherited Insert and Delete helpers. Check-in removes every row with the package's id,
' whatever its type or user, while the per-user delete also requires item type 7.
Imports System.Data.SqlClient

Namespace DataAccess.Sql
Class CheckoutSqlProvider
    Inherits ADataHelper
    Friend Sub CheckPackageOut(ByVal package As IRequestPackage)
        ' Expiration is nine hours after the local clock at insert time. User, machine name and
        ' Repository.ApplicationId are read at the moment of the call, so SetApplicationId must
        ' run first or the row gets ApplicationId's initial value.
        Dim sql As String = "INSERT INTO Checkouts (ItemID, ItemType, Expiration, CheckedOut, UserID, Workstation, ApplicationId) VALUES (@ItemID,@ItemType,@Expiration,@CheckedOut, @UserID, @Workstation, @ApplicationId) SELECT SCOPE_IDENTITY()"
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@ItemID", DbType.Int32, package.ePackageId),
            New Parameter("@ItemType", DbType.Int32, TypeDefinition.EventItemTypes.eRecording),
            New Parameter("@Expiration", DbType.DateTime, DateTime.Now.AddHours(9)),
            New Parameter("@CheckedOut", DbType.Boolean, True),
            New Parameter("@UserID", DbType.Int32, Manager.BrateNoUser.UserID),
            New Parameter("@Workstation", DbType.String, System.Environment.MachineName),
            New Parameter("@ApplicationId", DbType.String, Repository.ApplicationId)
        }

        Insert(Of Integer)(sql, parameters)
    End Sub

    Friend Sub CheckPackageIn(ByVal request As IRequestPackage)
        DeleteCheckoutForPackage(request)
    End Sub

    Friend Sub DeleteCheckoutForPackage(ByVal package As IRequestPackage)
        Dim sql As String = "DELETE FROM Checkouts WHERE ItemID = @ePackageID"
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@ePackageID", package.ePackageId)
        }
        Delete(sql, parameters)
    End Sub

    Friend Sub DeleteCheckoutedOutPackageForUser(ByVal ePackageId As Integer, ByVal userId As Integer)
        ' Only the item type is written into the SQL text; package and user stay parameters.
        Dim sql As String = "DELETE FROM Checkouts WHERE ItemID = @ePackageID AND ItemType = " & CStr(7) & " AND UserId = @UserId"
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@ePackageID", ePackageId),
            New Parameter("@UserId", userId)
        }
        Delete(sql, parameters)
    End Sub
End Class
End Namespace
