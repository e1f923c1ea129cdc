' Workflow step that rejects a package early when its status already lists errors: it marks it
' Rejected, clears its current queue and sends the package to the state controller's status
' callback. Packages without errors pass through untouched. The step reports Completed, or
' Cancelled after StopProcess, or Failed with a message added to the controller when anything
' throws.
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Workflow
Namespace Common.Workflow.Instances
    Public Class RejectPackage
        Implements IWorkflowStepper


        Private _requestPackage As IRequestPackage
        Private _status As Common.TypeDefinition.StepStatus = Common.TypeDefinition.StepStatus.Running

#Region "Constructors"
        Public Sub New(ByVal request As IRequestPackage)
            _requestPackage = request
        End Sub

        Public Sub New()

        End Sub
#End Region

#Region "Interface Implementation"
        ''' <summary>
        ''' Rejects the package and sends its status when the package has errors.
        ''' </summary>
        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Try
                ' Unlike ChangeStatus, nothing is set when there are no errors, so the description
                ' and queue stay as they were for later steps.
                If _requestPackage.Status.Errors.Count > 0 Then
                    _requestPackage.Status.Description = Common.TypeDefinition.StatusType.Rejected

                    _requestPackage.CurrentQueueId = Nothing
                    _requestPackage.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(_requestPackage))
                End If

                ' A Cancelled status set by StopProcess is kept and returned.
                If _status = Common.TypeDefinition.StepStatus.Running Then
                    _status = Common.TypeDefinition.StepStatus.Completed

                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage(String.Format("Rejecting the package at this stage has failed: {0}", ex.Message))
                Return Utilities.Workflow.StepStatus.Failed

            End Try

            Return _status

        End Function


        Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
            _status = Common.TypeDefinition.StepStatus.Cancelled

        End Sub
#End Region

    End Class
End Namespace
