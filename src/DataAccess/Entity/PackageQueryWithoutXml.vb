Namespace DataAccess.Entity
    ''' <summary>
    ''' Rows are typed as PackageQueryRepository; all query behaviour is inherited, none added here.
    ''' </summary>
    Friend Class PackageQueryWithoutXml
        Inherits ERecordingModule.DataAccess.DynamicQuery.QueryComponent(Of ERecordingModule.DataAccess.Entity.PackageQueryRepository)
    End Class
End Namespace
