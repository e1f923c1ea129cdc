''' <summary>
''' Holds one named fee with a Decimal amount, used as an entry in a recording endorsement's fee
''' list.
''' </summary>
Public Class RecordingFee
    Implements IFee

    ''' <summary>
    ''' Amount starts at 0 and the name starts empty.
    ''' </summary>
    Private _amount As Decimal = 0
    Private _name As String = String.Empty

    Public Property Amount As Decimal Implements IFee.Amount
        Get
            Return _amount
        End Get
        Set(ByVal value As Decimal)
            _amount = value
        End Set
    End Property

    Public Property Name As String Implements IFee.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
End Class
