' Builds the configured workflow for one item. It reads the step definitions, sorts them by
' StepOrder and keeps the enabled ones. For each of those it creates the step class by name, with
' the item as its constructor argument, and adds it to the base composite. The base composite's
' PerformStep then runs the steps in that order.
Namespace Workflow
Public Class WorkflowManager(Of T)
    Inherits AWorkflowStepper

    Friend Sub New(ByVal itemToProcess As T)
        Dim _itemsToProcess As New List(Of T)
        _itemsToProcess.Add(itemToProcess)
        Dim _workflowToProcess As List(Of WorkflowDefinition) = getWorkflowDefinitions()
        Dim _alreadyHasUserDefinedDefinition As Boolean = False
        For Each _workflowDefinitionItem As ERecordingModule.Workflow.WorkflowDefinition In _workflowToProcess
            If _workflowDefinitionItem.Enabled() = True Then
                ' The flag is never set, so any enabled user-defined definition throws and
                ' construction fails.
                If _workflowDefinitionItem.IsUserDefined() = True AndAlso Not _alreadyHasUserDefinedDefinition Then
                    Throw New NotImplementedException("User Defined Workflows are not implemented inside of WorkflowManager")
                Else
                    addStep(GetStepDefinition(_workflowDefinitionItem.ClassInstanceName, _itemsToProcess.ToArray))
                End If
            End If
        Next
    End Sub

    Private Function getWorkflowDefinitions() As List(Of WorkflowDefinition)
        Dim _workflows As List(Of WorkflowDefinition) = Repository.Options.GetWorkflowEnabledSteps().ToList
        ' List.Sort is not stable, so definitions with equal StepOrder may run in any relative
        ' order.
        _workflows.Sort(AddressOf CompareStepOrder)
        Return _workflows
    End Function

    Private Shared Function CompareStepOrder(ByVal X As WorkflowDefinition, ByVal Y As WorkflowDefinition) As Integer
        ' Nothing sorts before any definition, and two Nothing values compare equal.
        If X Is Nothing Then
            If Y Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If Y Is Nothing Then
                Return 1
            Else
                Dim retval As Integer = X.StepOrder.CompareTo(Y.StepOrder)

                If retval <> 0 Then
                    Return retval 'sort by step
                Else
                    Return X.StepOrder.CompareTo(Y.StepOrder)
                End If
            End If
        End If
    End Function

    Private Overloads Function GetStepDefinition(ByVal className As String, ByVal parameters() As Object) As IWorkflowStepper
        ' The first instance, built with a parameterless constructor, is used only to find the
        ' runtime type. The step that is kept comes from a second construction with the given
        ' arguments, so a step class needs both constructors, as ArchiveXML has.
        Dim objHandle As Object = GetStepDefinition(className)
        Dim obj As Object = Activator.CreateInstance(objHandle.GetType(), parameters)
        Dim stepper = CType(obj, IWorkflowStepper)
        Return stepper
    End Function

    Public Overloads Function GetStepDefinition(ByVal name As String) As IWorkflowStepper
        Dim asm As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
        ' name must be a type name that can be resolved in the executing assembly.
        Dim objHandle As System.Runtime.Remoting.ObjectHandle = Activator.CreateInstance(asm, name)
        Return CType(objHandle.Unwrap(), IWorkflowStepper)
    End Function

End Class
End Namespace
