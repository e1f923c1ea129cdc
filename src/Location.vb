''' <summary>
''' Holds a postal address as auto-properties. The text fields start as Nothing and CountryCode
''' starts at 0.
''' </summary>
Public Class Location
    Public Property StreetAddress As String
    Public Property StreetAddress2 As String
    Public Property City As String
    Public Property State As String
    Public Property Country As String
    Public Property County As String
    Public Property ZipCode As String
    Public Property CountryCode As Integer
End Class
