' Holds one named fee whose amount is kept at full precision but read back rounded to two
' decimals.
Imports ERecordingModule.Domain

Namespace Domain
  Public Class RecordingFee
    Implements IFee

    Private _amount As Decimal = 0
    Private _name As String = String.Empty
#Region "IFee Members"
    Public Property Amount() As Decimal Implements IFee.Amount
      Get
        ' Decimal.Round uses banker's rounding here, so 2.345 reads as 2.34 and 2.355 reads as
        ' 2.36.
        Return Decimal.Round(_amount, 2)
      End Get
      Set(ByVal value As Decimal)
        _amount = value
      End Set
    End Property

    Public Property Name() As String Implements IFee.Name
      Get
        Return _name
      End Get
      Set(ByVal value As String)
        _name = value
      End Set
    End Property
#End Region
  End Class
End Namespace
