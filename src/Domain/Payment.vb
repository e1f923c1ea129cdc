Namespace Domain
    ''' <summary>
    ''' Payment for a package. MethodType starts as Nothing, while Amount and ReferenceId start at
    ''' zero.
    ''' </summary>
    Public Class Payment
        Implements IPayment

        ''' <summary>
        ''' These initializers equal the type defaults, so they only make the starting values
        ''' explicit.
        ''' </summary>
        Private _amount As Decimal = 0.0
        Private _methodType As String
        Private _referenceId As Integer = 0

        ''' <summary>
        ''' Any Decimal is stored as given, with no rounding and no check against negative values.
        ''' </summary>
        Public Property Amount As Decimal Implements IPayment.Amount
            Get
                Return _amount
            End Get
            Set(value As Decimal)
                _amount = value
            End Set
        End Property

        ''' <summary>
        ''' Free text with no set of allowed values enforced here, so any string or Nothing is kept
        ''' as assigned.
        ''' </summary>
        Public Property MethodType As String Implements IPayment.MethodType
            Get
                Return _methodType
            End Get
            Set(value As String)
                _methodType = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing here checks that the value is nonzero or refers to an existing record.
        ''' </summary>
        Public Property ReferenceId As Integer Implements IPayment.ReferenceId
            Get
                Return _referenceId
            End Get
            Set(value As Integer)
                _referenceId = value
            End Set
        End Property

    End Class

End Namespace
