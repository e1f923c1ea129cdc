' Stand-in for SQL Server: runs the statement shapes of the module's raw SQL on the Effort store,
' as EF4 command trees built from the model's storage schema.
Imports System.Collections.ObjectModel
Imports System.Data.Common
Imports System.Data.Common.CommandTrees
Imports System.Data.Common.CommandTrees.ExpressionBuilder
Imports System.Data.Metadata.Edm
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Takes INSERT INTO t (c, ...) VALUES (v, ...) [SELECT SCOPE_IDENTITY()], UPDATE t SET c = v, ...
''' WHERE c = v [AND ...], DELETE FROM t WHERE c = v [AND ...] and SELECT c FROM t WHERE c = v
''' [AND ...]. A value is a parameter (@name) or a number literal. Other SQL throws.
''' </summary>
Public Class StandInCommand
    Inherits DbCommand

    Private Shared ReadOnly InsertPattern As New Regex("^\s*INSERT\s+INTO\s+(\w+)\s*\(([^)]*)\)\s*VALUES\s*\(([^)]*)\)\s*(SELECT\s+SCOPE_IDENTITY\(\))?\s*;?\s*$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly UpdatePattern As New Regex("^\s*UPDATE\s+(\w+)\s+SET\s+(.+?)\s+WHERE\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly DeletePattern As New Regex("^\s*DELETE\s+FROM\s+(\w+)\s+WHERE\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly SelectPattern As New Regex("^\s*SELECT\s+(\w+)\s+FROM\s+(\w+)\s+WHERE\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase)

    ' Only the parameter collection of this command is used.
    Private ReadOnly _parameters As New SqlClient.SqlCommand

    Public Overrides Property CommandText As String
    ''' <summary>
    ''' Defaults to 0 here, where SqlCommand defaults to 30 seconds, and the value is never passed
    ''' on, so no statement here ever times out.
    ''' </summary>
    Public Overrides Property CommandTimeout As Integer
    ''' <summary>
    ''' CommandText is parsed as SQL whatever this is set to, whereas SqlCommand would run a stored
    ''' procedure for StoredProcedure.
    ''' </summary>
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible As Boolean
    Public Overrides Property UpdatedRowSource As UpdateRowSource
    Protected Overrides Property DbConnection As DbConnection
    Protected Overrides Property DbTransaction As DbTransaction

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return _parameters.Parameters
        End Get
    End Property

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return _parameters.CreateParameter()
    End Function

    ''' <summary>
    ''' Does nothing, unlike SqlCommand, which tries to cancel the running command; Prepare below
    ''' likewise prepares nothing on a server.
    ''' </summary>
    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

    Public Overrides Function ExecuteNonQuery() As Integer
        Using command = CreateStoreCommand()
            If TypeOf command.Tree Is DbQueryCommandTree OrElse command.Returns Then
                Using reader = command.Command.ExecuteReader()
                    ' A SELECT gives 1 or 0 by whether a row was found, where SqlCommand returns
                    ' -1 for a SELECT; an insert with SCOPE_IDENTITY gives 1, as SqlCommand's row
                    ' count for that insert would.
                    Return If(reader.Read(), 1, 0)
                End Using
            End If
            Return command.Command.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' The identity of an insert that asks for SCOPE_IDENTITY, the column of a SELECT's first row,
    ''' or Nothing.
    ''' </summary>
    Public Overrides Function ExecuteScalar() As Object
        Using command = CreateStoreCommand()
            If TypeOf command.Tree IsNot DbQueryCommandTree AndAlso Not command.Returns Then
                command.Command.ExecuteNonQuery()
                Return Nothing
            End If
            Using reader = command.Command.ExecuteReader()
                Return If(reader.Read(), reader.GetValue(0), Nothing)
            End Using
        End Using
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        Dim command = CreateStoreCommand()
        Return command.Command.ExecuteReader(behavior)
    End Function

    Private NotInheritable Class StoreCommand
        Implements IDisposable
        Public Tree As DbCommandTree
        Public Command As DbCommand
        Public Returns As Boolean
        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub
    End Class

    Private Function CreateStoreCommand() As StoreCommand
        Dim result As New StoreCommand
        Dim match As Match
        Dim workspace = SqlServerStandIn.Workspace

        match = InsertPattern.Match(CommandText)
        If match.Success Then
            Dim target = Bind(match.Groups(1).Value)
            Dim columns = match.Groups(2).Value.Split(","c).Select(Function(c) c.Trim()).ToList()
            Dim values = match.Groups(3).Value.Split(","c).Select(Function(v) v.Trim()).ToList()
            Dim clauses = columns.Select(Function(c, i) SetClause(target, c, values(i))).ToList()
            Dim returning As DbExpression = Nothing
            If match.Groups(4).Success Then
                Dim key = EntityType(target).KeyMembers(0).Name
                ' The scalar comes back in the key column's own type, for example Int32, whereas
                ' SqlClient returns SCOPE_IDENTITY() as a Decimal.
                returning = DbExpressionBuilder.NewRow({New KeyValuePair(Of String, DbExpression)(key, target.Variable.Property(key))})
                result.Returns = True
            End If
            result.Tree = Create(Of DbInsertCommandTree)(workspace, DataSpace.SSpace, target, New ReadOnlyCollection(Of DbModificationClause)(clauses), returning)
        Else
            match = UpdatePattern.Match(CommandText)
            If match.Success Then
                Dim target = Bind(match.Groups(1).Value)
                Dim clauses = SplitAssignments(match.Groups(2).Value).Select(Function(a) SetClause(target, a.Key, a.Value)).ToList()
                result.Tree = Create(Of DbUpdateCommandTree)(workspace, DataSpace.SSpace, target, Predicate(target, match.Groups(3).Value), New ReadOnlyCollection(Of DbModificationClause)(clauses), CType(Nothing, DbExpression))
            Else
                match = DeletePattern.Match(CommandText)
                If match.Success Then
                    Dim target = Bind(match.Groups(1).Value)
                    result.Tree = Create(Of DbDeleteCommandTree)(workspace, DataSpace.SSpace, target, Predicate(target, match.Groups(2).Value))
                Else
                    match = SelectPattern.Match(CommandText)
                    If Not match.Success Then Throw New NotSupportedException("The SQL Server stand-in does not run: " & CommandText)
                    Dim source = Bind(match.Groups(2).Value)
                    Dim column = Member(source, match.Groups(1).Value).Name
                    Dim filtered = source.Filter(Predicate(source, match.Groups(3).Value)).BindAs("row")
                    Dim query = filtered.Project(DbExpressionBuilder.NewRow({New KeyValuePair(Of String, DbExpression)(column, filtered.Variable.Property(column))}))
                    result.Tree = Create(Of DbQueryCommandTree)(workspace, DataSpace.SSpace, query)
                End If
            End If
        End If

        result.Command = StandInServices.Instance.CreateCommandDefinition(result.Tree).CreateCommand()
        result.Command.Connection = Connection
        result.Command.Transaction = Transaction
        Return result
    End Function

    ''' <summary>
    ''' Modification trees have no public constructors in EF4.
    ''' </summary>
    Private Shared Function Create(Of TTree As DbCommandTree)(ByVal ParamArray args As Object()) As TTree
        Return DirectCast(Activator.CreateInstance(GetType(TTree), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, args, Nothing), TTree)
    End Function

    Private Shared Function Bind(ByVal table As String) As DbExpressionBinding
        Dim container = SqlServerStandIn.Store.GetItems(Of EntityContainer)().Single()
        Dim entitySet = container.BaseEntitySets.OfType(Of EntitySet)().FirstOrDefault(Function(s) String.Equals(s.Name, table, StringComparison.OrdinalIgnoreCase))
        ' Errors echo SQL Server's messages but are InvalidOperationException, not the
        ' SqlException that SqlClient throws; the same holds in Member and Value.
        If entitySet Is Nothing Then Throw New InvalidOperationException("Invalid object name '" & table & "'.")
        Return entitySet.Scan().BindAs("target")
    End Function

    Private Shared Function EntityType(ByVal binding As DbExpressionBinding) As EntityType
        Return DirectCast(binding.VariableType.EdmType, EntityType)
    End Function

    Private Shared Function Member(ByVal binding As DbExpressionBinding, ByVal column As String) As EdmProperty
        Dim found = EntityType(binding).Properties.FirstOrDefault(Function(p) String.Equals(p.Name, column.Trim("["c, "]"c, " "c), StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then Throw New InvalidOperationException("Invalid column name '" & column & "'.")
        Return found
    End Function

    Private Function SetClause(ByVal target As DbExpressionBinding, ByVal column As String, ByVal valueText As String) As DbModificationClause
        Dim prop = Member(target, column)
        Dim clauseType = GetType(DbModificationClause).Assembly.GetType("System.Data.Common.CommandTrees.DbSetClause", True)
        Return DirectCast(Activator.CreateInstance(clauseType, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Object() {target.Variable.Property(prop.Name), Value(prop, valueText)}, Nothing), DbModificationClause)
    End Function

    Private Function Predicate(ByVal binding As DbExpressionBinding, ByVal conditions As String) As DbExpression
        Dim result As DbExpression = Nothing
        For Each condition In Regex.Split(conditions, "\s+AND\s+", RegexOptions.IgnoreCase)
            Dim parts = condition.Split("="c)
            Dim prop = Member(binding, parts(0))
            Dim comparison As DbExpression = binding.Variable.Property(prop.Name).Equal(Value(prop, parts(1).Trim()))
            result = If(result Is Nothing, comparison, result.And(comparison))
        Next
        Return result
    End Function

    Private Shared Function SplitAssignments(ByVal assignments As String) As IEnumerable(Of KeyValuePair(Of String, String))
        Return assignments.Split(","c).Select(Function(a) a.Split("="c)).Select(Function(p) New KeyValuePair(Of String, String)(p(0).Trim(), p(1).Trim()))
    End Function

    ''' <summary>
    ''' A constant of the column's type: parameters by name, then number literals.
    ''' </summary>
    Private Function Value(ByVal prop As EdmProperty, ByVal text As String) As DbExpression
        Dim raw As Object
        If text.StartsWith("@") Then
            Dim index = _parameters.Parameters.IndexOf(text)
            If index < 0 Then Throw New InvalidOperationException("Must declare the scalar variable """ & text & """.")
            raw = _parameters.Parameters(index).Value
        Else
            ' Only number literals are read: a quoted string, which SQL Server accepts, makes
            ' Decimal.Parse throw. The Decimal is later converted with rounding, so 1.5 into an
            ' int column stores 2, where SQL Server truncates to 1.
            raw = Decimal.Parse(text, Globalization.CultureInfo.InvariantCulture)
        End If
        If TypeOf raw Is Data.SqlTypes.INullable AndAlso DirectCast(raw, Data.SqlTypes.INullable).IsNull Then raw = Nothing
        If TypeOf raw Is Data.SqlTypes.SqlBinary Then raw = DirectCast(raw, Data.SqlTypes.SqlBinary).Value
        If raw Is Nothing OrElse raw Is DBNull.Value Then Return DbExpressionBuilder.Null(prop.TypeUsage)
        Dim clrType = DirectCast(prop.TypeUsage.EdmType, PrimitiveType).ClrEquivalentType
        If TypeOf raw Is [Enum] Then raw = Convert.ToInt64(raw)
        Return DbExpressionBuilder.Constant(prop.TypeUsage, Convert.ChangeType(raw, clrType, Globalization.CultureInfo.InvariantCulture))
    End Function
End Class
