' SQL-backed options provider that reads, updates and deletes rows in the Options key/value table
' by OptionKey and converts stored values to typed results. It also builds the list of enabled
' workflow steps from an XML workflow definition.
Imports System.Collections.Generic
Imports System.Data

Namespace DataAccess.Sql
    Friend Class OptionsSqlProvider
        Inherits AOptionsProvider

        ''' <summary>
        ''' Changes the value of an existing key only. An unknown key matches no row, and nothing is
        ''' added.
        ''' </summary>
        Public Overrides Sub ChangeOptionsValue(newValue As String, optionKey As String)
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@OptionValue", DbType.String, newValue),
                New Parameter("@OptionKey", DbType.String, optionKey)
                }

            Update("UPDATE Options Set OptionValue = @OptionValue WHERE OptionKey = @OptionKey", parameters)
        End Sub

        ''' <summary>
        ''' Reads the raw string and tries to convert it to T. A missing key and a failed conversion
        ''' both give Nothing, which for value types is the default, such as 0 for Integer. Callers
        ''' therefore can't tell either case from a stored default.
        ''' </summary>
        Public Overrides Function GetValueFromOptions(Of T)(name As String) As T
            Dim rawResult As String = GetValueFromOptions(name)

            Dim result As Object = rawResult
            If result IsNot Nothing Then
                Try
                    Return CType(result, T)
                Catch
                    Return Nothing
                End Try
            End If

            Return Nothing

        End Function

        Public Overrides Function GetValueFromOptions(keyName As String) As String
            Return GetSingleItemQuery(Of String)("SELECT OptionValue From Options WHERE OptionKey = @KeyName", New Parameter("@KeyName", DbType.String, keyName))
        End Function

        Public Overrides Sub DeleteOptionRow(keyName As String)
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@OptionKey", DbType.String, keyName)
                }
            Delete("DELETE FROM Options WHERE OptionKey = @OptionKey", parameters)
        End Sub

        Public Overrides Function GetWorkflowEnabledSteps() As IEnumerable(Of Utilities.IWorkflowDefinition)
            Dim options = WorkflowOptionsTest.GetEnabledWorkflows.ToXmlElements
            ' Each Step under Workflow yields its name attribute and the text of its Instance,
            ' Order, Enabled and IsUserDefined children. A missing child gives Nothing.
            Dim enabledWorkflowsSteps = From workflowStep In options.<Workflow>.<Step>
                                        Select name = workflowStep.@name,
                                               instancename = workflowStep.<Instance>.Value,
                                               stepNumber = workflowStep.<Order>.Value,
                                               isEnabled = workflowStep.<Enabled>.Value,
                                               isUserDefined = workflowStep.<IsUserDefined>.Value
            Dim list As New List(Of Utilities.IWorkflowDefinition)
            For Each [step] In enabledWorkflowsSteps
                ' Enabled must be present and parse as true or false, or Boolean.Parse throws, and
                ' disabled steps are dropped. For example, Enabled "True", Order "3" and no
                ' IsUserDefined give StepOrder 3 and IsUserDefined False. The list keeps XML
                ' order, not StepOrder order.
                Dim boolEnabled As Boolean = Boolean.Parse([step].isEnabled)
                If boolEnabled Then
                    Dim item = New Utilities.Workflow.WorkflowDefinition With
                    {
                        .Name = [step].name,
                        .StepOrder = Integer.Parse([step].stepNumber),
                        .ClassInstanceName = [step].instancename,
                        .Enabled = boolEnabled,
                        .IsUserDefined = (Not String.IsNullOrEmpty([step].isUserDefined)) AndAlso Boolean.Parse([step].isUserDefined)
                    }
                    list.Add(item)
                End If

            Next

            Return list
        End Function
    End Class
End Namespace
