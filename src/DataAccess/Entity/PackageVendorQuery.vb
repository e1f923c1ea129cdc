' Wraps another package query component and keeps only rows whose vendor code equals the value
' given at construction, filtering through the row's Vendor rather than its Package.
Imports ERecordingModule.DataAccess.DynamicQuery
Namespace DataAccess.Entity
Friend Class PackageVendorQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Private _vendorCode As String = String.Empty
    Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal vendorCode As String)
        MyBase.New(queryComponent)
        _vendorCode = vendorCode
    End Sub


    Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
        ' The inner query is built first and this filter is appended to it.
        Dim qry = MyBase.Query(dbContext)

        Return qry.Where(Function(data) data.Vendor.VendorCode = Me._vendorCode)
    End Function
End Class
End Namespace
