' Stand-in for SQL Server: SQL Server cannot run here, so the provider registered as
' System.Data.SqlClient keeps SQL Server's provider manifest and hands storing to Effort's
' in-process database. Install sets it up once per process.
Imports System.Data.Common
Imports System.Data.Metadata.Edm
Imports System.Reflection

Public NotInheritable Class SqlServerStandIn

    Private Shared _installed As Boolean
    Private Shared _workspace As MetadataWorkspace

    ''' <summary>
    ''' Lets EF4 find its own resources under Mono and puts the stand-in's factory under the
    ''' invariant name System.Data.SqlClient. Call it before the module is used.
    ''' </summary>
    Public Shared Sub Install()
        If _installed Then Return
        _installed = True

        ' Mono's System.Data.Entity carries no manifest resources; the reference assembly does.
        Dim resourcesPath = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SqlServerStandIn).Assembly.Location), "ef4resources", "System.Data.Entity.dll")
        Dim resources As Assembly = Nothing
        AddHandler AppDomain.CurrentDomain.ResourceResolve,
            Function(sender As Object, args As ResolveEventArgs) As Assembly
                If args.RequestingAssembly Is Nothing OrElse args.RequestingAssembly.GetName().Name <> "System.Data.Entity" Then Return Nothing
                If resources Is Nothing Then resources = Assembly.ReflectionOnlyLoadFrom(resourcesPath)
                Return If(resources.GetManifestResourceNames().Contains(args.Name), resources, Nothing)
            End Function

        ' The framework's own System.Data.SqlClient row cannot be replaced from a config file, so
        ' the cached provider table is changed in place.
        DbProviderFactories.GetFactoryClasses()
        Dim field = GetType(DbProviderFactories).GetField("_providerTable", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim table = DirectCast(field.GetValue(Nothing), DataTable)
        For Each row In table.Rows.Cast(Of DataRow)().Where(Function(r) CStr(r("InvariantName")) = "System.Data.SqlClient").ToList()
            table.Rows.Remove(row)
        Next
        table.Rows.Add("SqlClient Data Provider (stand-in)", "In-process stand-in for SQL Server", "System.Data.SqlClient", GetType(StandInFactory).AssemblyQualifiedName)
    End Sub

    ''' <summary>
    ''' The model of the loaded assembly that embeds one (csdl, ssdl and msl resources): the
    ''' stand-in creates its tables from it and builds the commands of raw SQL on it.
    ''' </summary>
    Friend Shared ReadOnly Property Workspace As MetadataWorkspace
        Get
            If _workspace Is Nothing Then
                Dim modelAssembly = AppDomain.CurrentDomain.GetAssemblies().Where(Function(a) Not a.IsDynamic AndAlso a.GetManifestResourceNames().Any(Function(n) n.EndsWith(".ssdl"))).First()
                Dim paths = modelAssembly.GetManifestResourceNames().Where(Function(n) n.EndsWith(".csdl") OrElse n.EndsWith(".ssdl") OrElse n.EndsWith(".msl")).Select(Function(n) String.Format("res://{0}/{1}", modelAssembly.FullName, n))
                _workspace = New MetadataWorkspace(paths, {modelAssembly})
            End If
            Return _workspace
        End Get
    End Property

    Friend Shared ReadOnly Property Store As StoreItemCollection
        Get
            Return DirectCast(Workspace.GetItemCollection(DataSpace.SSpace), StoreItemCollection)
        End Get
    End Property
End Class
