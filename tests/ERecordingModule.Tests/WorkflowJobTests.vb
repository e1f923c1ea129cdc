''' <summary>
''' Job 20: ERecordingStateController runs the steps of the package's queue, in step order, through
''' the workflow engine, and a failing step stops the rest.
''' </summary>
Public Class WorkflowJobTests

    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    Private Shared Function QueueWithSteps(ByVal name As String, ByVal ParamArray stepClasses As String()) As Utilities.Workflow.IWorkflowTask
        Dim taskId = TestDatabase.Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", name, "@ReportSort", 1, "@Group", 1, "@Type", 1)
        For i = 0 To stepClasses.Length - 1
            Dim stepId = TestDatabase.Execute("INSERT INTO WorkflowSteps (Name, ClassInstanceName, IsUserDefined) VALUES (@Name, @ClassInstanceName, @IsUserDefined) SELECT SCOPE_IDENTITY()", "@Name", stepClasses(i), "@ClassInstanceName", stepClasses(i), "@IsUserDefined", False)
            ' Stored in reverse so that the order comes from StepOrder, not from the rows.
            TestDatabase.Execute("INSERT INTO WorkflowTaskSteps (TaskID, StepID, StepOrder, Enabled) VALUES (@TaskID, @StepID, @StepOrder, @Enabled)", "@TaskID", taskId, "@StepID", stepId, "@StepOrder", stepClasses.Length - i, "@Enabled", True)
        Next
        Return Repository.Workflows.FindQueue(taskId)
    End Function

    Private Shared Function PackageInQueue(ByVal queue As Utilities.Workflow.IWorkflowTask) As IRequestPackage
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("FLOW-" & queue.Id), Date.Now)
        package.Status = New Status With {.Description = TypeDefinition.StatusType.Received}
        package.QueueManager = New QueueManager(Nothing, queue)
        package.QueueManager.AddWorkflowsToQueues(New List(Of IQueueDefinition) From {New QueueDefinition(queue, New ERecordDocument, Nothing)})
        Return package
    End Function

    <Fact>
    Public Sub StepsRunInStepOrderAndAFailureStopsTheRest()
        Dim queue = QueueWithSteps("Review", "ERecordingModule.Workflow.CloseTab", "ERecordingModule.Workflow.CreateReceipt")
        Dim calls As New List(Of String)
        Dim controller As New ERecordingStateController With {
            .CreateReceiptCallback = Function(e) As Boolean
                                         calls.Add("receipt " & e.CashDrawer)
                                         Return True
                                     End Function,
            .CloseTabCallback = Sub() calls.Add("close")}

        Assert.Equal(TypeDefinition.StepStatus.Completed, controller.Process(PackageInQueue(queue)))
        Assert.Equal({"receipt 7", "close"}, calls.ToArray())

        calls.Clear()
        controller.CreateReceiptCallback = Function(e) As Boolean
                                               Throw New InvalidOperationException("drawer closed")
                                           End Function
        Assert.Equal(TypeDefinition.StepStatus.Failed, controller.Process(PackageInQueue(queue)))
        Assert.Empty(calls)
        Assert.Contains("The Receipt creation workflow failed: drawer closed", controller.Messages)
    End Sub

End Class
