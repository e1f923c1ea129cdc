' Holds the data shared by parties behind the IParty contract: an id, a party type, a location,
' and the name as one unparsed string. Each is a plain overridable get/set over a protected field,
' so subclasses can read the fields directly or replace the accessors.
Namespace Domain

    Public MustInherit Class AContactParty
        Implements IParty

#Region "Protected Fields"

        ''' <summary>
        ''' _id starts at 0 and _name at an empty string; _type keeps the enum's default value until
        ''' it is assigned.
        ''' </summary>
        Protected _id As Integer = 0
        Protected _type As TypeDefinition.PartyType
        ''' <summary>
        ''' Starts as a new Location, so Location is not Nothing unless a caller assigns Nothing.
        ''' </summary>
        Protected _location As New Location
        Protected _name As String = String.Empty

#End Region 'Protected Fields

#Region "Public Properties"

        Public Overridable Property Id As Integer Implements IParty.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property
        Public Overridable Property Location As Domain.Location Implements IParty.Location
            Get
                Return _location
            End Get
            Set(value As Domain.Location)
                _location = value
            End Set
        End Property
        Public Overridable Property UnparsedName As String Implements IParty.UnparsedName
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property
        Public Overridable Property Type As TypeDefinition.PartyType Implements IParty.Type
            Get
                Return _type
            End Get
            Set(value As TypeDefinition.PartyType)
                _type = value
            End Set
        End Property

#End Region 'Public Properties

    End Class

End Namespace
