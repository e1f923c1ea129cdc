' Workflow step that performs no work: PerformStep reports Completed without touching the package.
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Workflow

Namespace Common.Workflow.Instances
    Public Class ChargePublicTrustTax
        Implements IWorkflowStepper

        Private _requestPackage As IRequestPackage
        Private _status As Common.TypeDefinition.StepStatus = Common.TypeDefinition.StepStatus.Running

#Region "Constructors"
        ''' <summary>
        ''' Stores the package, but PerformStep does not read it, so the parameterless constructor
        ''' behaves the same.
        ''' </summary>
        Public Sub New(ByVal request As IRequestPackage)
            _requestPackage = request
        End Sub

        Public Sub New()

        End Sub
#End Region

#Region "Interface Implementation"
        ''' <summary>
        ''' The result does not depend on _status, so it stays Completed even after StopProcess.
        ''' </summary>
        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Return Utilities.Workflow.StepStatus.Completed

        End Function

        Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
            _status = Common.TypeDefinition.StepStatus.Cancelled

        End Sub

#End Region
    End Class
End Namespace
