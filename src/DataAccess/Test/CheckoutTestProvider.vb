' Keeps checkout state for request packages in a shared in-memory list, filled lazily from the
' repository's packages. CheckIn and CheckOut look up a package's entry by ePackageId and change
' its flag, user, workstation and expiry; if no entry matches, the whole list is rebuilt first.
' CanAccess asks isPackageCheckedOut, which finds the entry through getCheckOutState. It treats a
' missing, unflagged or expired entry, or one held by the current user on this machine, as free.
Imports ERecordingModule.Domain

Namespace DataAccess.Test
    Friend Class CheckoutTestProvider
        Inherits ACheckoutProvider

        ''' <summary>
        ''' Shared by every instance and kept for the life of the process; built on the first
        ''' CheckIn, CheckOut or CanAccess from the packages in the repository.
        ''' </summary>
        Shared staticData As List(Of ICheckoutState(Of IRequestPackage))

#Region "Methods"

        Public Overrides Sub CheckIn(ByVal requestPackage As IRequestPackage)

            ' Whichever of CheckIn, CheckOut or CanAccess runs first creates the list.
            If staticData Is Nothing Then staticData = testData()
            Dim state As ICheckoutState(Of IRequestPackage) = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)

            ' Rebuilding replaces every entry, so changes made by earlier CheckIn or CheckOut
            ' calls are lost, while packages added to the repository since the last build now get
            ' entries.
            If state Is Nothing Then
                staticData = testData()
                state = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            End If

            'Check the package back in
            state.IsCheckedOut = False
            ' The expiry moves five minutes ahead even though the entry is no longer flagged;
            ' isPackageCheckedOut does not read the expiry of unflagged entries.
            state.Expiration = DateTime.Now.AddMinutes(5)

        End Sub

        Public Overrides Sub CheckOut(ByVal requestPackage As IRequestPackage)

            If staticData Is Nothing Then staticData = testData()
            Dim state As ICheckoutState(Of IRequestPackage) = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)

            If state Is Nothing Then
                staticData = testData()
                state = staticData.Find(Function(p) p.Item.ePackageId = requestPackage.ePackageId)
            End If

            'Check the package out
            state.IsCheckedOut = True
            ' With the user and machine set to the current ones, a CanAccess on this package 3
            ' seconds later finds it unexpired but held here, and returns True.
            state.User = Manager.BrateNoUser
            state.Workstation = Environment.MachineName
            ' Ten seconds after CheckOut the entry counts as expired, so from then on CanAccess
            ' returns True for it as well.
            state.Expiration = DateTime.Now.AddSeconds(10)

        End Sub

        ''' <summary>
        ''' Does nothing here, so CheckIn and CheckOut make every change to the states.
        ''' </summary>
        Friend Overrides Sub RemoveCheckOutForPackage(ByVal request As IRequestPackage)
        End Sub

        Public Overrides Function CanAccess(ByVal request As IRequestPackage) As Boolean
            If isPackageCheckedOut(request) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Builds one state per package, alternating by index. With three packages, indices 0 and 2
        ''' are flagged checked out on "SomeOtherMachine" but expired nine hours ago, and index 1 is
        ''' free on this machine with its expiry nine hours ahead. Id is the list index.
        ''' </summary>
        Private Function testData() As List(Of ICheckoutState(Of IRequestPackage))
            Dim dummyPackages As List(Of IRequestPackage) = Repository.Packages.GetAll(TypeDefinition.ProcessType.NoXML)
            Dim dummyData As New List(Of ICheckoutState(Of IRequestPackage))
            For i = 0 To dummyPackages.Count - 1
                If i Mod 2 = 0 Then
                    dummyData.Add(New PackageCheckoutState(dummyPackages(i)) With {.Id = i, .User = Manager.BrateNoUser, .Workstation = "SomeOtherMachine", .Expiration = DateTime.Now.AddHours(-9), .IsCheckedOut = True})
                Else
                    dummyData.Add(New PackageCheckoutState(dummyPackages(i)) With {.Id = i, .User = Manager.BrateNoUser, .Workstation = Environment.MachineName, .Expiration = DateTime.Now.AddHours(9), .IsCheckedOut = False})
                End If
            Next
            Return dummyData
        End Function

        ''' <summary>
        ''' True only when a state exists, is checked out, has not expired, and belongs to another
        ''' user or another workstation.
        ''' </summary>
        Private Function isPackageCheckedOut(ByVal request As IRequestPackage) As Boolean
            Dim state As ICheckoutState(Of IRequestPackage) = getCheckOutState(request)
            ' A package with no entry is never blocked.
            If state Is Nothing OrElse Not state.IsCheckedOut Then Return False

            'if the checkout state has expired, the package should be automatically checked back in
            If isCheckoutExpired(state) Then
                'Automatically check the package back in
                Repository.Checkouts.RemoveCheckOutForPackage(request)
                Return False
            End If

            ' Both must match; the same user on another machine keeps the package locked.
            If isCheckedOutToCurrentUser(state) AndAlso isCheckedOutToCurrentWorkstation(state) Then
                ' Automatically check the package back in
                Repository.Checkouts.RemoveCheckOutForPackage(request)
                Return False
            End If

            Return True
        End Function

        Private Function getCheckOutState(ByVal request As IRequestPackage) As ICheckoutState(Of IRequestPackage)
            If staticData Is Nothing Then staticData = testData()
            ' FirstOrDefault gives Nothing when no entry has the package's id, which
            ' isPackageCheckedOut reads as not checked out.
            Return (From states In staticData.AsQueryable Where states.Item.ePackageId = request.ePackageId Select states).FirstOrDefault
        End Function

        Private Function isCheckoutExpired(ByVal state As ICheckoutState(Of IRequestPackage)) As Boolean
            ' The comparison is strict, so an expiry equal to now still counts as live.
            If state.Expiration < DateTime.Now Then Return True
            Return False
        End Function

        Private Function isCheckedOutToCurrentUser(ByVal state As ICheckoutState(Of IRequestPackage)) As Boolean
            ' Compares by UserID only, so distinct user objects with the same id count as the same
            ' user.
            If state.User.UserID = Manager.BrateNoUser.UserID Then Return True
            Return False
        End Function

        Private Function isCheckedOutToCurrentWorkstation(ByVal state As ICheckoutState(Of IRequestPackage)) As Boolean
            If state.Workstation = Environment.MachineName Then Return True
            Return False
        End Function

        Public Overrides Function GetCheckOutInformation(Of CheckoutItemType)(package As IRequestPackage) As ICheckoutState(Of CheckoutItemType)
            ' Returns Nothing for every package, whatever the item type.
            Return Nothing
        End Function


#End Region
    End Class
End Namespace
