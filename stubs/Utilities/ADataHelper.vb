' Stand-in for the maker's Utilities library: parameterized SQL on the connection set in Utilities.Repository.
Imports System.Data.Common

''' <summary>
''' Runs one statement per call on a new connection from the provider registered as
''' System.Data.SqlClient, with the connection string handed to Repository.CreateConnectionString.
''' </summary>
Public MustInherit Class ADataHelper

    ''' <summary>
    ''' Runs the statement and returns its first scalar (the SELECT SCOPE_IDENTITY() of an insert)
    ''' converted to T; a statement without one gives the default of T.
    ''' </summary>
    Protected Function Insert(Of T)(ByVal sql As String, ByVal parameters As IEnumerable(Of IDbDataParameter)) As T
        Return ConvertTo(Of T)(Execute(sql, parameters, Function(command) command.ExecuteScalar()))
    End Function

    Protected Function Update(ByVal sql As String, ByVal parameters As IEnumerable(Of IDbDataParameter)) As Integer
        Return Execute(sql, parameters, Function(command) command.ExecuteNonQuery())
    End Function

    Protected Function Delete(ByVal sql As String, ByVal parameters As IEnumerable(Of IDbDataParameter)) As Integer
        Return Execute(sql, parameters, Function(command) command.ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' The first column of the first row converted to T, or the default of T when no row matches.
    ''' </summary>
    Protected Function GetSingleItemQuery(Of T)(ByVal sql As String, ByVal ParamArray parameters As IDbDataParameter()) As T
        Return ConvertTo(Of T)(Execute(sql, parameters, Function(command) command.ExecuteScalar()))
    End Function

    Private Shared Function ConvertTo(Of T)(ByVal value As Object) As T
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        Return CType(Convert.ChangeType(value, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
    End Function

    Private Shared Function Execute(Of TResult)(ByVal sql As String, ByVal parameters As IEnumerable(Of IDbDataParameter), ByVal run As Func(Of DbCommand, TResult)) As TResult
        Dim factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
        Using connection = factory.CreateConnection()
            connection.ConnectionString = Repository.ConnectionString
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                If parameters IsNot Nothing Then
                    For Each item In parameters
                        Dim parameter = command.CreateParameter()
                        parameter.ParameterName = item.ParameterName
                        If TypeOf item IsNot Parameter OrElse DirectCast(item, Parameter).HasDbType Then parameter.DbType = item.DbType
                        parameter.Value = If(item.Value, DBNull.Value)
                        command.Parameters.Add(parameter)
                    Next
                End If
                Return run(command)
            End Using
        End Using
    End Function
End Class

''' <summary>
''' A named value for ADataHelper. Without a DbType the provider takes the type from the value.
''' </summary>
Public Class Parameter
    Implements IDbDataParameter

    Private _dbType As DbType

    Public Sub New(ByVal name As String, ByVal type As DbType, ByVal value As Object)
        Me.New(name, value)
        Me.DbType = type
    End Sub

    Public Sub New(ByVal name As String, ByVal value As Object)
        ParameterName = name
        Me.Value = value
    End Sub

    Friend ReadOnly Property HasDbType As Boolean

    Public Property DbType As DbType Implements IDataParameter.DbType
        Get
            Return _dbType
        End Get
        Set(value As DbType)
            _dbType = value
            _HasDbType = True
        End Set
    End Property

    Public Property ParameterName As String Implements IDataParameter.ParameterName
    Public Property Value As Object Implements IDataParameter.Value
    Public Property Direction As ParameterDirection = ParameterDirection.Input Implements IDataParameter.Direction
    Public ReadOnly Property IsNullable As Boolean = True Implements IDataParameter.IsNullable
    Public Property SourceColumn As String Implements IDataParameter.SourceColumn
    Public Property SourceVersion As DataRowVersion = DataRowVersion.Current Implements IDataParameter.SourceVersion
    Public Property Precision As Byte Implements IDbDataParameter.Precision
    Public Property Scale As Byte Implements IDbDataParameter.Scale
    Public Property Size As Integer Implements IDbDataParameter.Size
End Class
