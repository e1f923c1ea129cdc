' Contract for one workflow step: run it and report its status, or ask it to stop.
Namespace Workflow
Public Interface IWorkflowStepper
    Function PerformStep() As TypeDefinition.StepStatus
    Overloads Sub StopProcess(ByVal reason As String)
End Interface
End Namespace
