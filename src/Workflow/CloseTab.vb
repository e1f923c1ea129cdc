' Workflow step that asks the host, through the package's state controller, to close its tab, then
' reports Completed unless StopProcess set Cancelled. Failures are added to the controller's
' messages and report Failed.
Imports Utilities.Workflow

Namespace Workflow

    Public Class CloseTab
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
                ' If no close-tab callback is wired, the raise does nothing and the step still
                ' completes.
                _requestPackage.StateController.RaiseCloseTabEvent()

                If _status = TypeDefinition.StepStatus.Running Then
                    _status = TypeDefinition.StepStatus.Completed
                End If
            Catch ex As Exception
                ' The test compares the exact message text, so only a disposed-object error worded
                ' exactly this way counts as Completed. Any other wording, for example a localized
                ' message, reports Failed.
                If ex.Message = "Cannot access a disposed object." Then
                    'This message is fired when the process is already completed.  It does nothing to anyone.
                    Return StepStatus.Completed
                End If
                _requestPackage.StateController.AddMessage("The Close Tab workflow failed: " & ex.Message)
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
