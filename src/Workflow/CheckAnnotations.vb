Imports Utilities.Workflow

Namespace Workflow

    ''' <summary>
    ''' Does no work. PerformStep always returns Completed, even after StopProcess.
    ''' </summary>
    Public Class CheckAnnotations
        Implements IWorkflowStepper

#Region "Private Fields"

        ''' <summary>
        ''' Implements a workflow step that reports Completed on every call, whatever its input. The
        ''' constructor keeps the request package and StopProcess records Cancelled, yet neither
        ''' value is read here, so construction and calls can happen in any order.
        ''' </summary>
        Private _requestPackage As IRequestPackage
        Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

#End Region 'Private Fields

#Region "Public Constructors"

        Public Sub New(ByVal request As IRequestPackage)
            _requestPackage = request
        End Sub

        ''' <summary>
        ''' Leaves the request package as Nothing, which changes no result because PerformStep never
        ''' touches it.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region 'Public Constructors

#Region "Public Methods"

        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Return StepStatus.Completed
        End Function
        Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
            _status = TypeDefinition.StepStatus.Cancelled
        End Sub

#End Region 'Public Methods

    End Class

End Namespace
