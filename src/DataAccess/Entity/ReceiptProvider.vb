Imports System

Namespace DataAccess.Entity
    Friend Class ReceiptProvider
        Inherits AReceiptProvider

        ''' <summary>
        ''' The package's receipt that is not void (a Receipt), for the voiding process; Nothing when
        ''' it has none, so callers must handle a missing receipt.
        ''' </summary>
        Public Overrides Function GetPackageReceipt(ePackageId As Integer) As Object
            Using context = Repository.GetContext
                Return context.Receipts.Where(Function(r) r.ePackageID = ePackageId And Not r.Void).FirstOrDefault
            End Using
        End Function

        ''' <summary>
        ''' Links the receipt the host made for the package (its ReceiptID in Package.Receipt) to the package.
        ''' </summary>
        Public Overrides Sub RecordPackageId(package As Domain.IRequestPackage)
            Dim provider As New Sql.PackageProvider
            provider.RecordReceiptPackage(CInt(package.Package.Receipt), package.ePackageId)
        End Sub
    End Class
End Namespace
