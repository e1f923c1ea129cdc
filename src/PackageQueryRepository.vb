' Groups a package with its XML, status, rejections and vendor as one row for the package queries.
Imports System.Collections.Generic
Public Class PackageQueryRepository
    Public Property Package() As ePackage
    Public Property Xml() As ePackageXML
    Public Property Status() As ePackageStatus
    Public Property Rejections() As IEnumerable(Of ePackageRejections)
    Public Property Vendor() As eVendors
End Class
