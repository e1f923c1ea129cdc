' Wraps another package query component and adds a filter that keeps only rows whose package ID
' equals the value given at construction.
Imports ERecordingModule.DataAccess.DynamicQuery

Namespace DataAccess.Entity
Friend Class PackageIdQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Private _packageId As Int32 = 0
    Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal packageId As Int32)
        MyBase.New(queryComponent)
        _packageId = packageId
    End Sub


    Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
        ' The wrapped component's query is built first, so this filter adds to the conditions it
        ' already has.
        Dim qry = MyBase.Query(dbContext)

        Return qry.Where(Function(data) data.Package.ePackageID = Me._packageId)
    End Function
End Class
End Namespace
