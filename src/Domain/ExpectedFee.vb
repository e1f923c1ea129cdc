' Pairs a fee's description with its decimal amount as plain auto-properties.
Namespace Domain
    Public Class ExpectedFee

        Property Description As String
        Property Amount As Decimal


    End Class

End Namespace
