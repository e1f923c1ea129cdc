' Holds the deed, mortgage and public trust tax amounts of a document; each is Nothing until set.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
  Public Class DocumentTaxes : Implements IDocumentTaxes

    Public Property DeedTax As Decimal? Implements Interfaces.IDocumentTaxes.DeedTax

    Public Property MortgageTax As Decimal? Implements Interfaces.IDocumentTaxes.MortgageTax

    Public Property PublicTrustTax As Decimal? Implements Interfaces.IDocumentTaxes.PublicTrustTax

  End Class
End Namespace
