' Abstract contract for recording a package in receipts and fetching its receipt untyped.
Imports ERecordingModule.Domain
Namespace DataAccess
    Public MustInherit Class AReceiptProvider
        Public MustOverride Sub RecordPackageId(ByVal package As IRequestPackage)
        Public MustOverride Function GetPackageReceipt(ByVal ePackageId As Integer) As Object
    End Class
End Namespace
