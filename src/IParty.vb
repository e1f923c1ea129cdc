''' <summary>
''' Common contract for parties: id, location, party type and name text.
''' </summary>
Public Interface IParty
    Property Id As Integer
    Property Location As Location
    Property Type As PartyType
    Property UparsedName As String
End Interface
