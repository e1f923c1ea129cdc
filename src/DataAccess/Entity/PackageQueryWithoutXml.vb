Namespace DataAccess.Entity
    ''' <summary>
    ''' Every package with its status, its rejections and its vendor (Nothing when the vendor row is
    ''' missing); the stored XML is left out.
    ''' </summary>
    Friend Class PackageQueryWithoutXml
        Inherits ERecordingModule.DataAccess.DynamicQuery.QueryComponent(Of ERecordingModule.DataAccess.Entity.PackageQueryRepository)

        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            Return From package In dbContext.ePackage
                   Join status In dbContext.ePackageStatus On package.StatusID Equals status.StatusID
                   Group Join rejection In dbContext.ePackageRejections On package.ePackageID Equals rejection.ePackageID Into rejections = Group
                   From vendor In dbContext.eVendors.Where(Function(v) v.eVendorID = package.eVendorID).DefaultIfEmpty
                   Select New PackageQueryRepository With {.Package = package, .Status = status, .Rejections = rejections, .Vendor = vendor, .QueueDateTime = package.QueueDateTime}
        End Function
    End Class
End Namespace
