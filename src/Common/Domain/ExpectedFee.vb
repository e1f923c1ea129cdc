' Holds one expected fee: a description and its decimal amount.
Namespace Common.Domain
Public Class ExpectedFee
    Public Property Description As String
    Public Property Amount As Decimal
End Class

End Namespace
