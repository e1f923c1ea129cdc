Imports System

Namespace DataAccess.Entity
    Friend Class ReceiptProvider
        Inherits AReceiptProvider

        ''' <summary>
        ''' Returns Nothing for every ePackageId, so callers must handle a missing receipt.
        ''' </summary>
        Public Overrides Function GetPackageReceipt(ePackageId As Integer) As Object
            Return Nothing
        End Function

        Public Overrides Sub RecordPackageId(package As Domain.IRequestPackage)
        End Sub
    End Class
End Namespace
