''' <summary>
''' Stores a party as a plain IParty implementation whose properties read and write private fields
''' directly. Unlike the contact-party base, none of its properties are overridable.
''' </summary>
Public Class DocumentParty
    Implements IParty

    Private _id As Integer = 0
    ''' <summary>
    ''' Has no initializer, so Location is Nothing until assigned. Code that reads address fields
    ''' from a new DocumentParty must check for that first.
    ''' </summary>
    Private _location As Location
    Private _type As PartyType
    Private _unParsedName As String = String.Empty

    Public Property Id As Integer Implements IParty.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property Location As Location Implements IParty.Location
        Get
            Return _location
        End Get
        Set(ByVal value As Location)
            _location = value
        End Set
    End Property

    Public Property Type As PartyType Implements IParty.Type
        Get
            Return _type
        End Get
        Set(ByVal value As PartyType)
            _type = value
        End Set
    End Property

    Public Property UparsedName As String Implements IParty.UparsedName
        Get
            Return _unParsedName
        End Get
        Set(ByVal value As String)
            _unParsedName = value
        End Set
    End Property

End Class
