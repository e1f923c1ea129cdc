' Workflow step that asks the host to create a receipt for a package still in Received status. It
' reads the cash drawer and department ids from the options store, wraps them with the package and
' itself in ReceiptEventArgs, and fires the state controller's receipt callback. Any exception is
' recorded in the controller's messages and as an Error entry in the package history, and the step
' then reports Failed.
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Workflow
Namespace Common.Workflow.Instances
    Public Class CreateReceipt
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
        ''' Performs all necessary steps to create a Receipt. If the Receipt creation is successful, the workflow will stop.
        ''' If the Receipt was not created, this workflow will stop the other processes.
        ''' </summary>
        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Try
                ' Packages in any other status skip the receipt, but the step still reports
                ' Completed.
                If _requestPackage.Status.Description = Common.TypeDefinition.StatusType.Received Then
                    Dim cashDrawerId As Integer = DataAccess.Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingCashDrawer)
                    Dim departmentId As Integer = DataAccess.Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingDepartment)


                    'We need to call a method that initiates a Receipt event.
                    _requestPackage.StateController.RaiseCreateReceiptEvent(New Workflow.Instances.ReceiptEventArgs(_requestPackage, departmentId, cashDrawerId, Me))
                End If

                ' The callback runs synchronously, so if StopProcess is called on this step before
                ' it returns, _status is already Cancelled and is returned unchanged.
                If _status = Common.TypeDefinition.StepStatus.Running Then
                    _status = Common.TypeDefinition.StepStatus.Completed

                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage(String.Format("The Receipt creation workflow failed: {0}", ex.Message))
                'Log all the issues to the eRecording Package History.
                LogReceiptError(_requestPackage.ePackageId, ex)
                Return Utilities.Workflow.StepStatus.Failed

            End Try

            Return _status

        End Function

        Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
            _status = Common.TypeDefinition.StepStatus.Cancelled

        End Sub

        ''' <summary>
        ''' Details read as the message, then in parentheses the stack trace and, when present, ';
        ''' ' plus the inner exception text; for example, message X with no inner exception gives 'X
        ''' (&lt;stack trace&gt;)'. An exception thrown while saving escapes PerformStep, since this
        ''' runs inside the Catch.
        ''' </summary>
        Private Sub LogReceiptError(ByVal ePackageId As Integer, ByVal errorFound As Exception)
            Dim inner As String = ""
            If errorFound.InnerException IsNot Nothing Then inner = ";  " & errorFound.InnerException.ToString
            Dim document = DataAccess.Repository.GetContext
            Dim errorHistory As New ePackageHistory With {.DateTime = Now, .Details = errorFound.Message & " (" & errorFound.StackTrace & inner & ")", .ePackageID = ePackageId, .StatusID = Common.TypeDefinition.StatusType.Error, .UserID = Manager.BrateNoUser.UserID, .Title = "Error", .Workstation = Environment.MachineName}

            document.AddToePackageHistory(errorHistory)
            document.SaveChanges()

        End Sub
#End Region
    End Class
End Namespace
