' Carries one package with its related rows as a single query result; PackageQueryWithoutXml fills
' every property except Xml.
Namespace DataAccess.Entity
    Friend Class PackageQueryRepository
        Public Property Package As ePackage
        Public Property Xml As ePackageXML
        Public Property Status As ePackageStatus
        Public Property Rejections As IEnumerable(Of ePackageRejections)
        ''' <summary>
        ''' Nothing when no vendor row matches the package's vendor ID.
        ''' </summary>
        Public Property Vendor As eVendors
        Public Property QueueDateTime As Date?
    End Class
End Namespace
