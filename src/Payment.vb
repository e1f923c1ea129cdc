''' <summary>
''' Records a payment as an amount, a method name and a reference id.
''' </summary>
Public Class Payment
    Implements IPayment

    ''' <summary>
    ''' Amount is Decimal, so sums such as 10.10 + 0.20 stay exactly 10.30.
    ''' </summary>
    Private _amount As Decimal = 0
    ''' <summary>
    ''' Unlike the other fields, this has no initializer, so MethodType reads Nothing, not empty
    ''' text, until set.
    ''' </summary>
    Private _methodType As String
    Private _referenceId As Integer = 0

    Public Property Amount As Decimal Implements IPayment.Amount
        Get
            Return _amount
        End Get
        Set(ByVal value As Decimal)
            _amount = value
        End Set
    End Property
    Public Property MethodType As String Implements IPayment.MethodType
        Get
            Return _methodType
        End Get
        Set(ByVal value As String)
            _methodType = value
        End Set
    End Property

    Public Property ReferenceId As Integer Implements IPayment.ReferenceId
        Get
            Return _referenceId
        End Get
        Set(ByVal value As Integer)
            _referenceId = value
        End Set
    End Property
End Class
