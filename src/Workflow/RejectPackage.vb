' Workflow step that rejects a package when its status holds at least one error: it sets Rejected,
' clears the current queue id, and raises the status callback. With no errors nothing changes and
' the step simply completes. Unless StopProcess set Cancelled, the step reports Completed;
' exceptions become a controller message and report Failed.
Imports Utilities.Workflow
Imports Utilities.Contracts

Namespace Workflow

    Public Class RejectPackage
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
                ' An Errors collection that is Nothing throws here; the exception is caught and
                ' the step reports Failed.
                If _requestPackage.Status.Errors.Count > 0 Then
                    _requestPackage.Status.Description = TypeDefinition.StatusType.Rejected
                    ' The queue id is cleared the same way ChangeStatus clears it when it sets a
                    ' final status.
                    _requestPackage.CurrentQueueId = Nothing
                    _requestPackage.StateController.RaiseSendStatus(New TypeEventArgs(Of IRequestPackage)(_requestPackage))
                End If

                If _status = TypeDefinition.StepStatus.Running Then
                    _status = TypeDefinition.StepStatus.Completed
                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage("Rejecting the package at this stage has failed: " & ex.Message)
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
