' Represents one party on a document and builds its display name. FullName prefers the parsed
' first, middle and last names laid into FullNameFormat, falls back to UnparsedName, and otherwise
' returns an empty string. The format and the upper-case choice come from options read once in the
' constructor. A later option change therefore does not reach existing instances, though
' FullNameFormat can still be set directly.
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain.Contracts
Imports Utilities
Imports Utilities.Extensions
Namespace Domain
Public Class DocumentParty
    Implements IDocumentParty

#Region "Properties"
    Public Property Id As Integer Implements IDocumentParty.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Public Property Location As Location Implements IDocumentParty.Location
            Get
                Return _location
            End Get
            Set(value As Location)
                _location = value
            End Set
        End Property

    Public Property Type As PartyType Implements IDocumentParty.Type
        Get
            Return _type
        End Get
        Set(value As PartyType)
            _type = value
        End Set
    End Property

    Public Property UnparsedName As String Implements IDocumentParty.UnparsedName
        Get
            Return _unParsedName
        End Get
        Set(value As String)
            _unParsedName = value
        End Set
    End Property

    Public Property FirstName As String Implements IDocumentParty.FirstName
        Get
            Return _firstName
        End Get
        Set(value As String)
            _firstName = value
        End Set
    End Property

    Public Property LastName As String Implements IDocumentParty.LastName
    Get
        Return _lastName
    End Get
    Set(ByVal value As String)
        _lastName = value
    End Set
    End Property

    Public Property MiddleName As String Implements IDocumentParty.MiddleName
        Get
            Return _middleName
        End Get
        Set(value As String)
            _middleName = value
        End Set
    End Property

    Public ReadOnly Property FullName As String Implements IDocumentParty.FullName
        Get
        ' The concatenation only tests whether any part is filled. & treats Nothing as empty, so a
        ' part set to Nothing counts as blank.
        Dim fName As String = _firstName & _middleName & _lastName
            Dim returnName As String
            If Not String.IsNullOrEmpty(fName) Then
                returnName = _fullNameFormat
                ' The [first], [middle] and [last] tags of the format are handed to ReplaceTags
                ' with the matching parts.
                returnName.ReplaceTags("[first]", _firstName)
                returnName.ReplaceTags("[middle]", _middleName)
                returnName.ReplaceTags("[last]", _lastName)
                ' Upper-casing comes before the trim and applies to the whole formatted text,
                ' including the format's literal text.
                If _shouldUpperCase Then returnName = returnName.ToUpper
                Return returnName.Trim
            ElseIf Not String.IsNullOrEmpty(_unParsedName) Then
                ' For example, with no parsed parts, casing "yes" and an unparsed name of "
                ' grantor one ", this returns "GRANTOR ONE".
                Return If(_shouldUpperCase, _unParsedName.ToUpper.Trim, _unParsedName.Trim)
            End If
            Return String.Empty
        End Get
    End Property

    Public Property FullNameFormat As String Implements IDocumentParty.FullNameFormat
        Get
            Return _fullNameFormat
        End Get
        Set(ByVal value As String)
            _fullNameFormat = value
        End Set
    End Property

#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        _fullNameFormat = Utilities.Repository.Options.Value(Keys.Formatting.eRecordingNameFormat)
        Dim nameCasing As String = Utilities.Repository.Options.Value(Keys.Formatting.eRecordingNameCasing)
        ' Only an option value equal to "yes" turns upper-casing on. Any other value turns it off,
        ' overriding the field's True default.
        Me._shouldUpperCase = nameCasing = "yes"
    End Sub
#End Region

#Region "Fields"
    Private _id As Integer = 0
    Private _location As Location
    Private _type As PartyType
    Private _unParsedName As String = String.Empty
    Private _firstName As String = String.Empty
    Private _lastName As String = String.Empty
    Private _middleName As String = String.Empty
    Private _fullNameFormat As String = String.Empty
    Private _shouldUpperCase As Boolean = True
#End Region

End Class
End Namespace
