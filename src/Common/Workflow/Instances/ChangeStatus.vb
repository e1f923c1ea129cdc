' Workflow step that settles a package's final outcome: Accepted when its status holds no errors,
' Rejected otherwise. It then clears the package's current queue and hands the package to the
' state controller's status callback. The step reports Completed, or Cancelled if StopProcess ran
' first, or Failed when anything throws, after recording the error message on the controller.
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Workflow

Namespace Common.Workflow.Instances
    Public Class ChangeStatus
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
        ''' Needs the package from the first constructor, because with the parameterless one both
        ''' the body and the Catch dereference Nothing.
        ''' </summary>
        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Try
                If _requestPackage.Status.Errors.Count = 0 Then
                    _requestPackage.Status.Description = Common.TypeDefinition.StatusType.Accepted

                Else
                    _requestPackage.Status.Description = Common.TypeDefinition.StatusType.Rejected

                End If

                _requestPackage.CurrentQueueId = Nothing

                _requestPackage.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(_requestPackage))

                ' Leaves Cancelled in place, so a stopped step still reports Cancelled after doing
                ' its work.
                If _status = Common.TypeDefinition.StepStatus.Running Then
                    _status = Common.TypeDefinition.StepStatus.Completed

                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage(String.Format("The Receipt creation workflow failed: {0}", ex.Message))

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
