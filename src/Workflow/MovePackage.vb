' Workflow step that moves a Received package to the next queue, records the move in the package
' history, and raises the status callback; other statuses only complete the step. The queue names
' are read before and after MoveToNextQueue so the history text can name both. A
' UriFormatException gets its own message about the notification service, every other exception
' gets a generic one, and both report Failed.
Imports Utilities.Workflow
Imports Utilities.Contracts

Namespace Workflow

    Public Class MovePackage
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
                If _requestPackage.Status.Description = TypeDefinition.StatusType.Received Then
                    Dim oldQueue As String = _requestPackage.QueueManager.CurrentQueue.Name
                    _requestPackage.QueueManager.MoveToNextQueue()
                    Dim newQueue As String = _requestPackage.QueueManager.CurrentQueue.Name

                    ' The queue move happens before the history is saved, so if saving throws, the
                    ' package has already moved but the step reports Failed.
                    Using context As brateno_eRecordingEntities = Repository.GetContext
                        ' For example, a move from a queue named Intake to one named Review gives
                        ' "ePackage was moved from the Intake to the Review queue by ", followed
                        ' by the user's full name and the machine name.
                        Dim history As New ePackageHistory With {.ePackageID = _requestPackage.ePackageId,
                                                                                    .DateTime = Now,
                                                                                    .StatusID = TypeDefinition.StatusType.Received,
                                                                                    .Title = "Reviewed/Moved",
                                                                                    .Workstation = System.Environment.MachineName,
                                                                                    .UserID = CInt(Manager.BrateNoUser.UserID),
                                                                                    .Details = String.Format("ePackage was moved from the {0} to the {1} queue by {2} from {3}.",
                                                                                                             oldQueue, newQueue, Manager.BrateNoUser.FullName, System.Environment.MachineName)}
                        context.AddToePackageHistory(history)
                        context.SaveChanges()
                    End Using
                    ' The status callback is raised only after the history entry is saved, so a
                    ' failed save means no notification.
                    _requestPackage.StateController.RaiseSendStatus(New TypeEventArgs(Of IRequestPackage)(_requestPackage))
                End If

                ' Only Running becomes Completed, so an earlier StopProcess leaves Cancelled in
                ' place.
                If _status = TypeDefinition.StepStatus.Running Then
                    _status = TypeDefinition.StepStatus.Completed
                End If
            Catch ex As UriFormatException
                _requestPackage.StateController.AddMessage("The Notification Service on BrateNo is not functioning, workflow failed: " & ex.Message)
                Return StepStatus.Failed
            Catch ex As Exception
                _requestPackage.StateController.AddMessage("The Move Package workflow failed: " & ex.Message)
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
