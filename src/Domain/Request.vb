' Plain IRequest data holder: the time of the request, which is Nothing until set, an internal
' account id starting at 0, and the list of packages, all exposed as get/set properties.
Namespace Domain

    Public Class Request
        Implements IRequest

#Region "Private Fields"

        Private _dateTimeOfRequest As DateTime? = Nothing
        Private _internalAccountId As Integer = 0
        Private _keys As New Dictionary(Of String, String)
        ''' <summary>
        ''' Starts as an empty list. The setter replaces the reference, so holders of the old list
        ''' no longer see changes, and assigning Nothing makes Packages return Nothing.
        ''' </summary>
        Private _packages As New List(Of IPackage)

#End Region 'Private Fields

#Region "Public Properties"

        Public Property DateTimeOf As System.Nullable(Of Date) Implements IRequest.DateTimeOf
            Get
                Return _dateTimeOfRequest
            End Get
            Set(value As DateTime?)
                _dateTimeOfRequest = value
            End Set
        End Property
        Public Property InternalAcctId As Integer Implements IRequest.InternalAcctId
            Get
                Return _internalAccountId
            End Get
            Set(value As Integer)
                _internalAccountId = value
            End Set
        End Property

        Public Property Packages As System.Collections.Generic.List(Of IPackage) Implements IRequest.Packages
            Get
                Return _packages
            End Get
            Set(value As List(Of IPackage))
                _packages = value
            End Set
        End Property

#End Region 'Public Properties

    End Class

End Namespace
