' Holds three optional tax amounts for a document, where Nothing means that tax has no value
' rather than zero.
Imports ERecordingModule.Domain.Contracts
Namespace Domain
Public Class DocumentTaxes
    Implements IDocumentTaxes
    Public Property DeedTax As Decimal? Implements IDocumentTaxes.DeedTax
    Public Property MortgageTax As Decimal? Implements IDocumentTaxes.MortgageTax
    Public Property PublicTrustTax As Decimal? Implements IDocumentTaxes.PublicTrustTax
End Class
End Namespace
