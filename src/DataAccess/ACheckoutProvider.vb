' Abstract base class for checkout providers. Subclasses decide whether a request package may be
' accessed, check it out and in, and report its checkout state typed by the caller's item type.
Imports ERecordingModule.TypeDefinition

Namespace DataAccess

Public MustInherit Class ACheckoutProvider

#Region "Public Methods"

    Public MustOverride Function CanAccess(ByVal request As IRequestPackage) As Boolean
    Public MustOverride Sub CheckOut(ByVal requestPackage As IRequestPackage)
    Public MustOverride Sub CheckIn(ByVal requestPackage As IRequestPackage)

#End Region 'Public Methods

#Region "Friend Methods"

    Public MustOverride Function GetCheckOutInformation(Of CheckoutItemType)(ByVal package As IRequestPackage) As ICheckoutState(Of CheckoutItemType)
    ''' <summary>
    ''' Removes a package's checkout record; being Friend, only code in this assembly can call it.
    ''' </summary>
    Friend MustOverride Sub RemoveCheckOutForPackage(ByVal request As IRequestPackage)

#End Region 'Friend Methods

End Class

End Namespace
