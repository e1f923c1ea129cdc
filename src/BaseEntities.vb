''' <summary>
''' Defines two abstract bases. The first is a provider contract: its subclasses return XML text for
''' a package identified by an integer. The second is a contact-party base that stores IParty's id,
''' location, name and type in protected fields behind overridable properties. The receiving,
''' requesting and submitting party classes inherit it, so they can read these fields directly or
''' override any property.
''' </summary>
Public MustInherit Class APackageXmlProvider
    Public MustOverride Function GetXmlForPackage(ByVal packageId As Integer) As String

End Class
''' <summary>
''' Wrapper for party of type contact
''' Contains common properties for receiving, requesting and submitting party.
''' </summary>
Public MustInherit Class AContactParty
    Implements IParty

    Protected _id As Integer = 0
    ''' <summary>
    ''' Left unset, this holds the zero value of PartyType.
    ''' </summary>
    Protected _type As PartyType
    ''' <summary>
    ''' Starts as a new Location rather than Nothing, so callers can fill in address fields on a
    ''' fresh party without assigning one first. The setter can still store Nothing.
    ''' </summary>
    Protected _location As New Location
    Protected _name As String = String.Empty

    Public Overridable Property Id As Integer Implements IParty.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Overridable Property Location As Location Implements IParty.Location
        Get
            Return _location
        End Get
        Set(ByVal value As Location)
            _location = value
        End Set
    End Property

    Public Overridable Property UparsedName As String Implements IParty.UparsedName
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Overridable Property Type As PartyType Implements IParty.Type
        Get
            Return _type
        End Get
        Set(ByVal value As PartyType)
            Me._type = value
        End Set
    End Property

End Class
