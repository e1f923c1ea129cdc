' Stand-in for SQL Server: the ADO.NET factory and EF4 provider services registered as System.Data.SqlClient.
Imports System.Data.Common
Imports System.Data.Common.CommandTrees
Imports System.Data.Metadata.Edm
Imports System.Reflection
Imports Effort.Provider

Public NotInheritable Class StandInFactory
    Inherits DbProviderFactory
    Implements IServiceProvider

    Public Shared ReadOnly Instance As New StandInFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return New StandInConnection
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New StandInCommand
    End Function

    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        Return If(serviceType Is GetType(DbProviderServices), StandInServices.Instance, Nothing)
    End Function
End Class

''' <summary>
''' SQL Server's provider manifest (so the model's SQL Server types stand) and Effort's commands.
''' </summary>
Friend NotInheritable Class StandInServices
    Inherits DbProviderServices

    Public Shared ReadOnly Instance As New StandInServices

    Private Shared ReadOnly SqlServices As DbProviderServices = GetSqlServices()

    Private Shared Function GetSqlServices() As DbProviderServices
        Dim sqlType = GetType(DbProviderServices).Assembly.GetType("System.Data.SqlClient.SqlProviderServices", True)
        Dim field = sqlType.GetField("Instance", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
        If field IsNot Nothing Then Return DirectCast(field.GetValue(Nothing), DbProviderServices)
        Return DirectCast(sqlType.GetProperty("Instance", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing), DbProviderServices)
    End Function

    Protected Overrides Function CreateDbCommandDefinition(ByVal providerManifest As DbProviderManifest, ByVal commandTree As DbCommandTree) As DbCommandDefinition
        Return EffortProviderServices.Instance.CreateCommandDefinition(providerManifest, commandTree)
    End Function

    Protected Overrides Function GetDbProviderManifestToken(ByVal connection As DbConnection) As String
        Return "2008"
    End Function

    Protected Overrides Function GetDbProviderManifest(ByVal manifestToken As String) As DbProviderManifest
        Return SqlServices.GetProviderManifest(manifestToken)
    End Function
End Class

''' <summary>
''' An Effort connection for a SQL Server connection string: the server and database name one
''' in-process database, kept for the process; other keys are ignored. Its tables are created from
''' the model the first time the database is opened.
''' </summary>
Public Class StandInConnection
    Inherits EffortConnection

    Private Shared ReadOnly Created As New HashSet(Of String)
    Private _sqlConnectionString As String = String.Empty
    Private _instanceId As String = String.Empty

    ''' <summary>
    ''' Setting it names the in-process database after the string's server and database.
    ''' </summary>
    Public Overrides Property ConnectionString As String
        Get
            Return _sqlConnectionString
        End Get
        Set(value As String)
            _sqlConnectionString = If(value, String.Empty)
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = _sqlConnectionString}
            Dim server As Object = Nothing, database As Object = Nothing
            builder.TryGetValue("Data Source", server)
            builder.TryGetValue("Initial Catalog", database)
            _instanceId = String.Format("{0}.{1}", server, database).Replace(";", "_").Replace("=", "_")
            MyBase.ConnectionString = String.Format("InstanceId={0};IsTransient=false", _instanceId)
        End Set
    End Property

    Public Overrides Sub Open()
        MyBase.Open()
        SyncLock Created
            If Created.Add(_instanceId) AndAlso Not EffortProviderServices.Instance.DatabaseExists(Me, Nothing, SqlServerStandIn.Store) Then
                EffortProviderServices.Instance.CreateDatabase(Me, Nothing, SqlServerStandIn.Store)
            End If
        End SyncLock
    End Sub

    Protected Overrides ReadOnly Property DbProviderFactory As DbProviderFactory
        Get
            Return StandInFactory.Instance
        End Get
    End Property

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New StandInCommand With {.Connection = Me}
    End Function
End Class
