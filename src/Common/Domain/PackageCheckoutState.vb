Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    ''' <summary>
    ''' Checkout wrapper around a package. The constructor sets only Item. Expiration stays
    ''' Date.MinValue, IsCheckedOut stays False and User stays Nothing until assigned.
    ''' </summary>
    Public Class PackageCheckoutState
        Implements ICheckoutState(Of IRequestPackage)

        ''' <summary>
        ''' The package is stored exactly as passed, and a Nothing package is accepted, which leaves
        ''' Item as Nothing.
        ''' </summary>
        Sub New(ByVal package As IRequestPackage)
            Me.Item = package
        End Sub

#Region " Properties "

        ''' <summary>
        ''' Expiration is never checked against IsCheckedOut, so callers must set the two together
        ''' to keep them consistent.
        ''' </summary>
        Public Property Expiration As Date Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).Expiration

        ''' <summary>
        ''' Id stays 0 until a caller assigns it, because the class never generates one.
        ''' </summary>
        Public Property Id As Integer Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).Id

        Public Property Item As ERecordingModule.Common.Interfaces.IRequestPackage Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).Item

        Public Property User As ERecordingModule.Common.Interfaces.IUser Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).User

        ''' <summary>
        ''' Workstation starts as Nothing.
        ''' </summary>
        Public Property Workstation As String Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).Workstation

        ''' <summary>
        ''' IsCheckedOut is independent of User and Expiration, so setting it True fills in neither
        ''' of them.
        ''' </summary>
        Public Property IsCheckedOut As Boolean Implements Interfaces.ICheckoutState(Of ERecordingModule.Common.Interfaces.IRequestPackage).IsCheckedOut

#End Region

    End Class

End Namespace
