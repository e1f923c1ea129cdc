' Wraps another package query component and keeps only rows whose package number equals the string
' given at construction, so wrappers can be chained into one query.
Imports ERecordingModule.DataAccess.DynamicQuery

Namespace DataAccess.Entity
Friend Class PackageNumberQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Private _packageNumber As String = String.Empty
    Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal packageNumber As String)
        MyBase.New(queryComponent)
        _packageNumber = packageNumber
    End Sub

    Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
        ' Each wrapper filters the result of its inner component.
        Dim qry = MyBase.Query(dbContext)

        Return qry.Where(Function(data) data.Package.PackageNumber = Me._packageNumber)
    End Function
End Class
End Namespace
