' Workflow step that settles a package's final status: with no recorded errors it becomes
' Accepted, otherwise Rejected. It then clears the current queue id and raises the status callback
' through the package's state controller, so the controller must already be set on the package.
' The step reports Completed unless StopProcess marked it Cancelled; any exception becomes a
' controller message and reports Failed.
Imports Utilities.Workflow
Imports Utilities.Contracts

Namespace Workflow

    Public Class ChangeStatus
        Implements IWorkflowStepper

#Region "Private Fields"

        Private _requestPackage As IRequestPackage
        Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

#End Region 'Private Fields

#Region "Public Constructors"

        Public Sub New(ByVal request As IRequestPackage)
            _requestPackage = request
        End Sub

        Public Sub New()
        End Sub

#End Region 'Public Constructors

#Region "Public Methods"

        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Try
                If _requestPackage.Status.Errors.Count = 0 Then
                    _requestPackage.Status.Description = TypeDefinition.StatusType.Accepted
                Else
                    _requestPackage.Status.Description = TypeDefinition.StatusType.Rejected
                End If
                _requestPackage.CurrentQueueId = Nothing
                _requestPackage.StateController.RaiseSendStatus(New TypeEventArgs(Of IRequestPackage)(_requestPackage))

                ' Only Running is promoted, so a Cancelled set earlier by StopProcess is returned
                ' unchanged even though the status change has already been applied.
                If _status = TypeDefinition.StepStatus.Running Then
                    _status = TypeDefinition.StepStatus.Completed
                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage("The Receipt creation workflow failed: " & ex.Message)
                Return StepStatus.Failed
            End Try
            Return _status
        End Function
        Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
            _status = TypeDefinition.StepStatus.Cancelled
        End Sub

#End Region 'Public Methods

    End Class

End Namespace
