' Workflow step that asks the host to create a receipt for a package whose status is Received. It
' reads the cash drawer and department ids from the options and hands them, with the package and
' this step, to the controller's receipt callback. Other statuses skip the receipt and the step
' still completes. On any exception the step records a controller message, writes an Error entry
' into the package history in the database, and reports Failed.
Imports Utilities.Workflow

Namespace Workflow

    Public Class CreateReceipt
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
                    Dim cashDrawer As Integer = Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingCashDrawer)
                    Dim department As Integer = Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingDepartment)
                    ' Passing Me lets the receipt handler reach the raising step through the event
                    ' args' current step.
                    _requestPackage.StateController.RaiseCreateReceiptEvent(New ReceiptEventArgs(_requestPackage, department, cashDrawer, Me))
                End If

                If _status = TypeDefinition.StepStatus.Running Then
                    _status = TypeDefinition.StepStatus.Completed
                End If
            Catch ex As Exception
                _requestPackage.StateController.AddMessage("The Receipt creation workflow failed: " & ex.Message)
                ' If writing the history entry itself throws, that exception leaves PerformStep
                ' instead of Failed being returned.
                LogReceiptError(_requestPackage.ePackageId, ex)
                Return StepStatus.Failed
            End Try
            Return _status
        End Function
        Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
            _status = TypeDefinition.StepStatus.Cancelled
        End Sub

        Private Sub LogReceiptError(ByVal ePackageId As Integer, ByVal errorFound As Exception)
            Dim addHistory As ePackageHistory
            Dim errorMessage As String = ""

            ' The inner exception text is added only when one exists, prefixed with ";  " to
            ' separate it from the stack trace.
            If errorFound.InnerException IsNot Nothing Then
                errorMessage = ";  " & errorFound.InnerException.ToString
            End If

            Using context As brateno_eRecordingEntities = Repository.GetContext
                ' Details read as the message, then in parentheses its stack trace and, when
                ' present, the inner exception after ";  ". For example: "Timeout (   at ...;
                ' System.Exception: ...)". The time is local time.
                addHistory = New ePackageHistory With {.DateTime = Now(), _
                                                        .Details = errorFound.Message & " (" & errorFound.StackTrace & errorMessage & ")", _
                                                        .ePackageID = ePackageId, _
                                                        .StatusID = TypeDefinition.StatusType.Error, _
                                                        .UserID = CInt(Manager.BrateNoUser.UserID), _
                                                        .Title = "Error", _
                                                        .Workstation = System.Environment.MachineName}

                context.AddToePackageHistory(addHistory)
                context.SaveChanges()
            End Using
        End Sub

#End Region 'Public Methods

    End Class

End Namespace
