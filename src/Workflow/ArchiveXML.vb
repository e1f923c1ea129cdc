Imports Utilities.Workflow

Namespace Workflow
Public Class ArchiveXML
    Implements IWorkflowStepper
    Private _requestPackage As IRequestPackage
    Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

    ''' <summary>
    ''' Takes the package, the first one given, that the step archives.
    ''' </summary>
    Public Sub New(ByVal ParamArray request() As IRequestPackage)
        _requestPackage = request(0)
    End Sub

    ''' <summary>
    ''' Parameterless constructor lets WorkflowManager create this step by type name before building
    ''' it with arguments.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the package's XML in the file store for its status and keeps the file's name and
    ''' path on the package.
    ''' </summary>
    Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
        Try
            Repository.Packages.SaveXmlFileInformation(_requestPackage, Repository.History.ArchivePackage(_requestPackage))
            If _status = TypeDefinition.StepStatus.Running Then
                _status = TypeDefinition.StepStatus.Completed
            End If
        Catch ex As Exception
            _requestPackage.StateController.AddMessage("The Archive XML workflow failed: " & ex.Message)
            Return StepStatus.Failed
        End Try
        Return _status
    End Function

    Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
        _status = TypeDefinition.StepStatus.Cancelled
    End Sub
End Class
End Namespace
