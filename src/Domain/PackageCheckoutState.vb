Namespace Domain
    ''' <summary>
    ''' Holds the checkout record for one request package; every member is a plain auto-property,
    ''' and only Item is set here.
    ''' </summary>
    Public Class PackageCheckoutState
        Implements ICheckoutState(Of IRequestPackage)

        Public Property Expiration As Date Implements ICheckoutState(Of IRequestPackage).Expiration

        Public Property Id As Integer Implements ICheckoutState(Of IRequestPackage).Id

        Public Property Item As IRequestPackage Implements ICheckoutState(Of IRequestPackage).Item

        Public Property User As IUser Implements ICheckoutState(Of IRequestPackage).User

        Public Property Workstation As String Implements ICheckoutState(Of IRequestPackage).Workstation

        Public Property IsCheckedOut As Boolean Implements ICheckoutState(Of IRequestPackage).IsCheckedOut

        Public Property ApplicationId As String Implements ICheckoutState(Of IRequestPackage).ApplicationId

        ''' <summary>
        ''' Only Item is filled in; the other properties keep their type defaults, so IsCheckedOut
        ''' starts False and User starts Nothing until a caller sets them.
        ''' </summary>
        Sub New(package As IRequestPackage)

            Me.Item = package

        End Sub


    End Class

End Namespace
