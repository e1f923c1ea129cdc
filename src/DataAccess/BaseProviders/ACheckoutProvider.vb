Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
    ''' <summary>
    ''' Contract for checking a package out to one user and back in. Per the remarks, CheckOut
    ''' leaves the package alone if another user or a review already holds it.
    ''' </summary>
    Public MustInherit Class ACheckoutProvider
        Public MustOverride Function CanAccess(ByVal request As IRequestPackage) As Boolean


        ''' <summary>
        ''' Checks the package out.
        ''' </summary>
        ''' <param name="requestPackage">The Package to checkout</param>
        ''' <remarks>This method will not check the package out if a user is already working on the package OR if the package is curretnly being reviewed.</remarks>
        Public MustOverride Sub CheckOut(ByVal requestPackage As IRequestPackage)


        ''' <summary>
        ''' This method will attempt to check the package back in.
        ''' </summary>
        ''' <remarks>This method should only be called when the package is successfully rejected.</remarks>
        Public MustOverride Sub CheckIn(ByVal requestPackage As IRequestPackage)


        ''' <summary>
        ''' This method retrieves checkout information for that package.
        ''' </summary>
        ''' <typeparam name="TCheckoutItemType">The type of object 	 that is checked out.</typeparam>
        ''' <param name="package">The package whose checkout information is retrieved.</param>
        ''' <returns>The checkout state of the package.</returns>
        ''' <remarks>The TCheckoutItemType generic type is not used because the ePacket module markes checkout entries with a string type.</remarks>
        Public MustOverride Function GetCheckOutInformation(Of TCheckoutItemType)(ByVal package As IRequestPackage) As ICheckoutState(Of TCheckoutItemType)



        ''' <summary>
        ''' Because this member is Friend MustOverride, only classes in this assembly can give a
        ''' concrete implementation of this provider.
        ''' </summary>
        Friend MustOverride Sub RemoveCheckOutForPackage(ByVal request As IRequestPackage)

    End Class
End Namespace
