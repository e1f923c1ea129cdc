Imports Utilities.Workflow

Namespace Workflow
Public Class ArchiveXML
    Implements IWorkflowStepper
    Private _requestPackage As IRequestPackage
    Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

    Public Sub New(ByVal request() As IRequestPackage)

    End Sub

    ''' <summary>
    ''' Parameterless constructor lets WorkflowManager create this step by type name before building
    ''' it with arguments.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep

    End Function

    Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess

    End Sub
End Class
End Namespace
