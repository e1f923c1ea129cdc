Namespace DataAccess.Entity
    ''' <summary>
    ''' Public trust tax of an instrument type: the sum of its fee structure rows flagged as public
    ''' trust tax. An instrument with none gives 0.
    ''' </summary>
    Public Class TaxProvider
        Public Function GetPublicTaxAmount(ByVal instrumentCode As String) As Decimal
            Using context = Repository.GetContext
                Dim amounts = From fee In context.FeeStructures
                              Join instrument In context.Instruments On fee.InstrumentID Equals instrument.InstrumentID
                              Where instrument.Code = instrumentCode And fee.PublicTrustTax
                              Select fee.Amount
                Return amounts.ToList.Sum()
            End Using
        End Function
    End Class
End Namespace
