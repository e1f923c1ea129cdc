' Runs a sequence of child steps as one composite step, in the order they were added. The sequence
' halts at the first child whose status is not Completed. A shared stop flag makes the remaining
' children be skipped; the status checks set it, and so does StopProcess when called from outside.
Namespace Workflow
Public MustInherit Class AWorkflowStepper
    Implements IWorkflowStepper

    Private ReadOnly Steps As List(Of IWorkflowStepper) = New List(Of IWorkflowStepper)
    ''' <summary>
    ''' Once set, nothing in this class clears it, so later PerformStep calls skip every child and
    ''' return Running.
    ''' </summary>
    Private _stopProcess As Boolean

    Protected Sub StopProcess(ByVal reason As String)
        _stopProcess = True
    End Sub

    Private Sub StopProcessImpl(ByVal reason As String) Implements IWorkflowStepper.StopProcess
        Me.StopProcess(reason)
    End Sub

    Protected Sub addStep(ByVal stepItem As IWorkflowStepper)
        Steps.Add(stepItem)
    End Sub

    ''' <summary>
    ''' Returns the status of the last step run, so a step that fails or cancels stops the rest and
    ''' its status is returned; Running if no step ran.
    ''' </summary>
    Public Function PerformStep() As TypeDefinition.StepStatus Implements IWorkflowStepper.PerformStep
        Dim _returnStatus As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running
        Dim _tempStatus As TypeDefinition.StepStatus
        _tempStatus = TypeDefinition.StepStatus.Running
        ' Example: if the children return Completed, Failed and Completed, only the first two run
        ' and the result is Failed.
        For Each _step As IWorkflowStepper In Steps
            If _stopProcess = False Then
                _tempStatus = _step.PerformStep
                If _tempStatus = TypeDefinition.StepStatus.Completed Then
                    _returnStatus = TypeDefinition.StepStatus.Completed
                ElseIf _tempStatus = TypeDefinition.StepStatus.Cancelled Then
                    _returnStatus = TypeDefinition.StepStatus.Cancelled
                    Me.StopProcess(String.Empty)
                Else
                    _returnStatus = _tempStatus
                    StopProcess(String.Empty)
                End If
            End If
        Next

        Return _returnStatus
    End Function

End Class
End Namespace
