''' <summary>
''' Packages for one internal account. Packages starts as an empty list and DateTimeOf as Nothing.
''' </summary>
Public Class Request
    Implements IRequest

    ''' <summary>
    ''' Nothing here means no request time has been set; the Nullable lets DateTimeOf stay empty
    ''' without a sentinel date.
    ''' </summary>
    Private _dateTimeOfRequest As Nullable(Of DateTime) = Nothing
    Private _internalAccountId As Integer = 0
    Private _keys As New Dictionary(Of String, String)
    ''' <summary>
    ''' Each Request gets its own list at construction, so Packages is not Nothing until a caller
    ''' assigns Nothing.
    ''' </summary>
    Private _packages As New List(Of IPackage)

    Public Property DateTimeOf As Nullable(Of DateTime) Implements IRequest.DateTimeOf
        Get
            Return _dateTimeOfRequest
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _dateTimeOfRequest = value
        End Set
    End Property
    Public Property InternalAcctId As Integer Implements IRequest.InternalAcctId
        Get
            Return _internalAccountId
        End Get
        Set(ByVal value As Integer)
            _internalAccountId = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live list, so items added through it change this request; the
    ''' setter swaps the reference and does not copy.
    ''' </summary>
    Public Property Packages As List(Of IPackage) Implements IRequest.Packages
        Get
            Return _packages
        End Get
        Set(ByVal value As List(Of IPackage))
            _packages = value
        End Set
    End Property
End Class
