' Reads and changes rows of a key/value Options table through parameterized SQL, and builds the
' list of enabled workflow steps from an XML workflow definition. The typed getter calls the
' string getter, so both use one lookup query, and the update and delete methods pass their values
' as parameters rather than in the SQL text.
Imports ERecordingModule.DataAccess
Imports ERecordingModule.Workflow
Imports System.Collections.Generic
Imports System.Linq

Namespace Entity
    Public Class OptionsSqlProvider
        Inherits AOptionsProvider

        Public Overrides Sub ChangeOptionsValue(ByVal newValue As String, ByVal optionKey As String)

            Dim params As New List(Of IDbDataParameter)()

            params.Add(New Parameter("@OptionValue", DbType.String, newValue))
            params.Add(New Parameter("@OptionKey", DbType.String, optionKey))
            Update("UPDATE Options Set OptionValue = @OptionValue WHERE OptionKey = @OptionKey", params)
        End Sub

        ''' <summary>
        ''' Fetches the option as a string and converts it to T. A missing value, or any conversion
        ''' that fails, gives the default of T, such as 0 for Integer or Nothing for a reference
        ''' type.
        ''' </summary>
        Public Overrides Function GetValueFromOptions(Of T)(ByVal name As String) As T

            Dim value As String = GetValueFromOptions(name)

            Dim o As Object = value

            If Not o Is Nothing Then
                Try
                    Return CType(o, T)
                Catch
                    Return Nothing
                End Try
            End If
            Return Nothing
        End Function

        Public Overrides Function GetValueFromOptions(ByVal keyName As String) As String
            Dim result As String = GetSingleItemQuery(Of String)("SELECT OptionValue From Options WHERE OptionKey = @KeyName", _
                            New Parameter("@KeyName", DbType.String, keyName))
            Return result
        End Function

        Public Overrides Sub DeleteOptionRow(ByVal keyName As String)
            Dim params As New List(Of IDbDataParameter)()

            params.Add(New Parameter("@OptionKey", DbType.String, keyName))
            Delete("DELETE FROM Options WHERE OptionKey = @OptionKey", params)
        End Sub


        ''' <summary>
        ''' Reads every Workflow/Step element, taking its name attribute and its Instance, Order,
        ''' Enabled and IsUserDefined child values, and keeps only steps whose Enabled text parses
        ''' as true, in document order.
        ''' </summary>
        Public Overrides Function GetWorkflowEnabledSteps() As IEnumerable(Of WorkflowDefinition)
            Dim result = From workflowStep In WorkflowOptionsTest.GetEnabledWorkflows().ToXmlElements().<Workflow>.<Step>
                         Select Name = workflowStep.@name, Instancename = workflowStep.<Instance>.Value, StepNumber = workflowStep.<Order>.Value, Enabled = workflowStep.<Enabled>.Value, IsUserDefined = workflowStep.<IsUserDefined>.Value

            Dim workflowList = New List(Of WorkflowDefinition)()
            Dim ret As WorkflowDefinition

            Dim boolEnabled As Boolean = False
            For Each item In result
                ' Boolean.Parse throws on a missing or non-boolean Enabled value, and
                ' Integer.Parse below throws the same way for Order; for example, Order "3" gives
                ' StepOrder 3.
                boolEnabled = Boolean.Parse(item.Enabled)
                If boolEnabled Then
                    ret = New WorkflowDefinition()

                    ret.Name = item.Name
                    ret.StepOrder = Integer.Parse(item.StepNumber)
                    ret.ClassInstanceName = item.Instancename
                    ret.Enabled = boolEnabled
                    ' A missing or empty IsUserDefined counts as false instead of failing the
                    ' parse.
                    ret.IsUserDefined = (Not String.IsNullOrEmpty(item.IsUserDefined) AndAlso Boolean.Parse(item.IsUserDefined))
                    workflowList.Add(ret)

                End If
            Next
            Return workflowList
        End Function

    End Class
End Namespace
