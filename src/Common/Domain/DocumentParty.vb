' Holds a party on a document with its location, type and name parts, and builds a display name
' from them. The constructor reads the name format and the casing option from the repository
' options, so each new instance follows the current settings. FullName uses the format when any
' name part has text, falls back to the unparsed name, and otherwise returns an empty string.
Imports ERecordingModule.Common.Interfaces
Imports Utilities
Imports Utilities.Extensions

Namespace Common.Domain
  Public Class DocumentParty
    Implements IDocumentParty


#Region "Properties "

    Public Property Id As Integer Implements IDocumentParty.Id

    Public Property Location As Domain.Location Implements IDocumentParty.Location

    Public Property Type As TypeDefinition.PartyType Implements Interfaces.IDocumentParty.Type

    Public Property UnparsedName As String = String.Empty

    Public Property FirstName As String = String.Empty Implements IDocumentParty.FirstName

    Public Property LastName As String = String.Empty Implements IDocumentParty.LastName

    Public Property MiddleName As String = String.Empty Implements IDocumentParty.MiddleName


    Public ReadOnly Property FullName As String Implements IDocumentParty.FullName
      Get
        ' Visual Basic concatenation treats Nothing as empty, so this is empty only when all three
        ' parts are Nothing or empty.
        Dim tempName = _firstName & _middleName & _lastName

        If Not String.IsNullOrEmpty(tempName) Then
          Dim format = _fullNameFormat
          format.ReplaceTags(FORMAT_TAG_FIRST, _firstName)
          format.ReplaceTags(FORMAT_TAG_MIDDLE, _middleName)
          format.ReplaceTags(FORMAT_TAG_LAST, _lastName)

          If _shouldUpperCase Then format = format.ToUpper

          Return format.Trim
        ElseIf Not String.IsNullOrEmpty(_unParsedName) Then
          Dim name = _unParsedName

          If _shouldUpperCase Then Return name.ToUpper.Trim

          Return name.Trim
        Else
          Return String.Empty
        End If

      End Get
    End Property

    Private Const FORMAT_TAG_FIRST As String = "[first]"
    Private Const FORMAT_TAG_MIDDLE As String = "[middle]"
    Private Const FORMAT_TAG_LAST As String = "[last]"

    Public Property FullNameFormat As String = String.Empty Implements IDocumentParty.FullNameFormat

    Private ReadOnly _shouldUpperCase As Boolean = True

#End Region


#Region "Constructors "

    Public Sub New()
      _fullNameFormat = Repository.Options.Value(Keys.Formatting.eRecordingNameFormat)
      ' Upper-casing is on only when the option is exactly "yes"; any other value, such as "Yes",
      ' turns it off.
      _shouldUpperCase = If(Repository.Options.Value(Keys.Formatting.eRecordingNameCasing) = "yes", True, False)
    End Sub

#End Region

  End Class
End Namespace
