' Records and removes rows in the Checkouts table that mark a package as taken by a user on a
' workstation.
Imports System.Collections.Generic
Imports System.Data
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.SqlProviders
    Friend Class CheckoutSqlProvider
        Inherits ADataHelper

        ''' <summary>
        ''' Adds a checkout with item type 2, marked checked out and expiring nine hours after the
        ''' local clock time, for the current user and machine. Insert returns the SCOPE_IDENTITY
        ''' value, but it is discarded here.
        ''' </summary>
        Friend Sub CheckPackageOut(package As IRequestPackage)
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@ItemID", DbType.Int32, package.ePackageId),
                New Parameter("@ItemType", DbType.Int32, 2),
                New Parameter("@Expiration", DbType.DateTime, DateTime.Now.AddHours(9)),
                New Parameter("@CheckedOut", DbType.Boolean, True),
                New Parameter("@UserID", DbType.Int32, Manager.BrateNoUser.UserID),
                New Parameter("@Workstation", DbType.String, System.Environment.MachineName)
                }

            Insert(Of Integer)("INSERT INTO Checkouts (ItemID, ItemType, Expiration, CheckedOut, UserID, Workstation) VALUES (@ItemID,@ItemType,@Expiration,@CheckedOut, @UserID, @Workstation) SELECT SCOPE_IDENTITY()", parameters)

        End Sub

        ''' <summary>
        ''' Check-in deletes every checkout of the package, whoever holds it.
        ''' </summary>
        Friend Sub CheckPackageIn(request As IRequestPackage)
            DeleteCheckoutForPackage(request)
        End Sub

        Friend Sub DeleteCheckoutForPackage(package As IRequestPackage)
            ' Matches ItemID only, so rows of any item type or user with that id are removed.
            Const query As String = "DELETE FROM Checkouts WHERE ItemID = @ePackageID"
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@ePackageID", package.ePackageId)
                }
            Delete(query, parameters)
        End Sub

        ''' <summary>
        ''' Removes only the given user's checkout and leaves any other checkouts on the same
        ''' package.
        ''' </summary>
        Friend Sub DeleteCheckoutedOutPackageForUser(ePackageId As Integer, userId As Integer)
            Const query As String = "DELETE FROM Checkouts WHERE ItemID = @ePackageID AND UserId = @UserId"
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@ePackageID", ePackageId),
                New Parameter("@UserId", userId)
                }
            Delete(query, parameters)
        End Sub
    End Class
End Namespace
