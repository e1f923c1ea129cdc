' Plain holder for a postal location with no interface; every property starts as Nothing except
' CountryCode, which starts at zero.
Namespace Common.Domain

    Public Class Location

#Region " Properties "

    Public Property StreetAddress As String
    Public Property StreetAddress2 As String
    Public Property City As String
    Public Property State As String
    Public Property Country As String
    Public Property County As String
    Public Property ZipCode As String
    Public Property CountryCode As Integer

#End Region

    End Class

End Namespace
