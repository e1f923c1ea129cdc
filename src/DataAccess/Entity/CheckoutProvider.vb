' Decides whether a request package may be checked out by reading its checkout row from the
' database and building a checkout state from it. _IsPackageCheckedOut is the central check:
' CheckOut and CanAccess rely on it, and it clears checkouts that have expired or that belong to
' the current user on this machine. Every lookup stores its result in the _state field.
' RemoveCheckOutForPackage and the error message in CheckOut both read _state, so the load must
' happen before either of them runs.
Imports ERecordingModule.DataAccess.Sql

Namespace DataAccess.Entity
Friend Class CheckoutProvider
    Inherits ACheckoutProvider

    ''' <summary>
    ''' Holds the most recent state loaded by _IsPackageCheckedOut or GetCheckOutInformation, and is
    ''' Nothing when the package has no checkout row.
    ''' </summary>
    Dim _state As ICheckoutState(Of IRequestPackage) = Nothing

    Public Overrides Sub CheckIn(ByVal requestPackage As Domain.IRequestPackage)
        Dim provider As New CheckoutSqlProvider
        provider.CheckPackageIn(requestPackage)
    End Sub

    Public Overrides Sub CheckOut(ByVal requestPackage As Domain.IRequestPackage)
        ' This check also refreshes _state, so the exception text below names the holder that was
        ' just read from the database.
        If Not _IsPackageCheckedOut(requestPackage) Then
            Dim provider As New CheckoutSqlProvider
            provider.CheckPackageOut(requestPackage)
        Else
            Throw New InvalidOperationException(String.Format("Package is already checked out to: {0} on workstation: {1}", _state.User?.FullName, _state.Workstation))
        End If
    End Sub

    ''' <summary>
    ''' Return true if the current request can be accessed or not.
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CanAccess(request As Domain.IRequestPackage) As Boolean
        ' A package can be accessed when it has no checkout row, when its checkout has expired, or
        ' when the current user holds it on this same workstation; the last two cases also delete
        ' the checkout row as a side effect.
        If _IsPackageCheckedOut(request) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Return the checkoutstate information of the request.
    ''' </summary>
    ''' <typeparam name="TCheckoutItemType"></typeparam>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetCheckOutInformation(Of TCheckoutItemType)(package As Domain.IRequestPackage) As Domain.ICheckoutState(Of TCheckoutItemType)
        _state = _GetCheckOutState(package)
        ' An expired checkout is cleared and reported as Nothing, so the caller sees it the same
        ' way as a package that was never checked out.
        If _state IsNot Nothing AndAlso _IsCheckoutExpired(_state) Then
            Repository.Checkouts.RemoveCheckOutForPackage(package)
            Return Nothing
        Else
            Return _state
        End If
    End Function

    ''' <summary>
    ''' Remove the checkout information for the specifed request
    ''' </summary>
    ''' <param name="request"></param>
    ''' <remarks></remarks>
    Friend Overrides Sub RemoveCheckOutForPackage(request As Domain.IRequestPackage)
        ' Deletes the row only when the state loaded last belongs to the current user, so a
        ' checkout held by someone else, or one whose user could not be resolved, stays in place.
        If _state IsNot Nothing AndAlso _state.User IsNot Nothing AndAlso _state.User.UserID = Manager.BrateNoUser.UserID Then
            Dim provider As New CheckoutSqlProvider
            provider.DeleteCheckoutedOutPackageForUser(request.ePackageId, _state.User.UserID)
        End If
    End Sub


#Region " Private Methods "

    Private Function _IsPackageCheckedOut(request As Domain.IRequestPackage) As Boolean
        _state = _GetCheckOutState(request)
        If _state Is Nothing Then
            Return False
        ElseIf _IsCheckoutExpired(_state) Then
            Repository.Checkouts.RemoveCheckOutForPackage(request)
            Return False
        ElseIf _IsCheckedOutToCurrentUser(_state) AndAlso _IsCheckedOutToCurrentWorkstation(_state) Then
            Repository.Checkouts.RemoveCheckOutForPackage(request)
            Return False
        End If

        Return True
    End Function

    Private Function _GetCheckOutState(request As Domain.IRequestPackage) As ICheckoutState(Of IRequestPackage)
        Dim checkOutInfo As ICheckoutState(Of IRequestPackage) = Nothing

        Using context As brateno_eRecordingEntities = Repository.GetContext()
            ' Only the first checkout row for the package id is used; when there is no row, the
            ' result is Nothing.
            Dim queryCheckout = (From states In context.Checkouts Where states.ItemID = request.ePackageId Select states).FirstOrDefault()
            If queryCheckout IsNot Nothing Then
                checkOutInfo = New PackageCheckoutState(request)
                checkOutInfo.Expiration = queryCheckout.Expiration
                checkOutInfo.Id = queryCheckout.CheckoutID
                checkOutInfo.IsCheckedOut = queryCheckout.CheckedOut
                ' User stays Nothing when no Users row matches, which makes the ownership checks
                ' fail.
                checkOutInfo.User = _GetUserFromData(queryCheckout.UserId)
                checkOutInfo.Workstation = queryCheckout.Workstation
            End If
        End Using

        Return checkOutInfo
    End Function

    Private Function _IsCheckoutExpired(state As ICheckoutState(Of IRequestPackage)) As Boolean
        ' The comparison is strict and uses local time, so an expiration exactly equal to Now does
        ' not yet count as expired.
        If state.Expiration < DateTime.Now Then
            Return True
        End If

        Return False
    End Function

    Private Function _IsCheckedOutToCurrentUser(state As ICheckoutState(Of IRequestPackage)) As Boolean
        If state.User IsNot Nothing AndAlso state.User.UserID = Manager.BrateNoUser.UserID Then
            Return True
        End If

        Return False
    End Function

    Private Function _IsCheckedOutToCurrentWorkstation(state As ICheckoutState(Of IRequestPackage)) As Boolean
        If state.Workstation = Environment.MachineName Then
            Return True
        End If

        Return False
    End Function

    Private Function _GetUserFromData(userId As Integer) As IUser
        Dim result As IUser = Nothing

        Using context As brateno_eRecordingEntities = Repository.GetContext()
            Dim queryUser = (From user As User In context.Users Where user.UserID = userId Select user).FirstOrDefault()
            If queryUser IsNot Nothing Then
                ' Of the user fields, only the name, id, full name and cash drawer come from the
                ' row; the empty string and the 0 are fixed values.
                result = New BrateNoUser(queryUser.UserName, queryUser.UserID, queryUser.FullName, String.Empty, 0, queryUser.CashDrawerID)
            End If
        End Using

        Return result
    End Function

#End Region

End Class
End Namespace
