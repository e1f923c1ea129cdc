''' <summary>
''' Jobs 18 to 20: the review checklist, queues and their access, and ERecordingStateController
''' running the steps of the package's queue, in step order, through the workflow engine.
''' </summary>
Public Class WorkflowJobTests

    ''' <summary>
    ''' The shared setup runs once, and the current clerk is reset to 1.
    ''' </summary>
    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    ''' <summary>
    ''' Builds a queue from the step class names given. StepOrder is assigned in reverse: for three
    ''' classes, the first gets 3 and the last gets 1. The last one listed therefore runs first. The
    ''' queue is then reloaded through the repository, so the steps come from stored rows.
    ''' </summary>
    Private Shared Function QueueWithSteps(ByVal name As String, ByVal ParamArray stepClasses As String()) As Utilities.Workflow.IWorkflowTask
        Dim taskId = TestDatabase.Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", name, "@ReportSort", 1, "@Group", 1, "@Type", 1)
        For i = 0 To stepClasses.Length - 1
            ' The class name goes into both Name and ClassInstanceName.
            Dim stepId = TestDatabase.Execute("INSERT INTO WorkflowSteps (Name, ClassInstanceName, IsUserDefined) VALUES (@Name, @ClassInstanceName, @IsUserDefined) SELECT SCOPE_IDENTITY()", "@Name", stepClasses(i), "@ClassInstanceName", stepClasses(i), "@IsUserDefined", False)
            ' Stored in reverse so that the order comes from StepOrder, not from the rows.
            TestDatabase.Execute("INSERT INTO WorkflowTaskSteps (TaskID, StepID, StepOrder, Enabled) VALUES (@TaskID, @StepID, @StepOrder, @Enabled)", "@TaskID", taskId, "@StepID", stepId, "@StepOrder", stepClasses.Length - i, "@Enabled", True)
        Next
        Return Repository.Workflows.FindQueue(taskId)
    End Function

    Private Shared Function PackageInQueue(ByVal queue As Utilities.Workflow.IWorkflowTask) As IRequestPackage
        ' The number "FLOW-" plus the queue id and the party code TC01 give the file name checked
        ' after processing.
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("FLOW-" & queue.Id), Date.Now) With {.PackageNumber = "FLOW-" & queue.Id, .OriginalXmlRequest = "<PRIA_REQUEST/>"}
        package.SubmittingParty = New SubmittingParty With {.Code = "TC01"}
        package.Status = New Status With {.Description = TypeDefinition.StatusType.Received}
        ' The package is given one queue definition for this queue with an empty document, so the
        ' controller processes this queue's steps.
        package.QueueManager = New QueueManager(Nothing, queue)
        package.QueueManager.AddWorkflowsToQueues(New List(Of IQueueDefinition) From {New QueueDefinition(queue, New ERecordDocument, Nothing)})
        Return package
    End Function

    <Fact>
    Public Sub StepsRunInStepOrderAndAFailureStopsTheRest()
        ' With the reversed StepOrder, the run order is CreateReceipt (1), ArchiveXML (2), then
        ' CloseTab (3).
        Dim queue = QueueWithSteps("Review", "ERecordingModule.Workflow.CloseTab", "ERecordingModule.Workflow.ArchiveXML", "ERecordingModule.Workflow.CreateReceipt")
        Dim calls As New List(Of String)
        Dim controller As New ERecordingStateController With {
            .CreateReceiptCallback = Function(e) As Boolean
                                         calls.Add("receipt " & e.CashDrawer)
                                         Return True
                                     End Function,
            .CloseTabCallback = Sub() calls.Add("close")}

        Dim package = PackageInQueue(queue)
        Assert.Equal(TypeDefinition.StepStatus.Completed, controller.Process(package))
        ' The receipt is given cash drawer 7, the eRecordingCashDrawer option value, and not clerk
        ' 1's own drawer 1. Only after the receipt does the tab close.
        Assert.Equal({"receipt 7", "close"}, calls.ToArray())
        ' The ArchiveXML step, which ran between the two callbacks, stored the file name on the
        ' package row.
        Assert.Equal("FLOW-" & queue.Id & "_TC01.xml", Repository.Packages.RetrievePackageFromStorage(package.ePackageId).XmlFileName)

        calls.Clear()
        controller.CreateReceiptCallback = Function(e) As Boolean
                                               Throw New InvalidOperationException("drawer closed")
                                           End Function
        ' When the receipt callback throws, Process returns Failed and ArchiveXML and CloseTab do
        ' not run. That is why no call is recorded.
        Assert.Equal(TypeDefinition.StepStatus.Failed, controller.Process(PackageInQueue(queue)))
        Assert.Empty(calls)
        ' The message joins a fixed prefix with the exception's own message.
        Assert.Contains("The Receipt creation workflow failed: drawer closed", controller.Messages)
    End Sub

    <Fact>
    Public Sub APackageWithErrorsIsRejectedAndOneWithoutIsAccepted()
        ' Reversed order makes RejectPackage (1) run before ChangeStatus (2).
        Dim queue = QueueWithSteps("Decide", "ERecordingModule.Workflow.ChangeStatus", "ERecordingModule.Workflow.RejectPackage")
        Dim sent As New List(Of String)
        Dim controller As New ERecordingStateController With {.SendStatusCallback = Sub(e) sent.Add(e.Item.Status.Description.ToString())}
        Dim rejected = PackageInQueue(queue)
        ' A single error with a rejection reason is enough for the package to be rejected.
        rejected.Status.Errors.Add(New RecordingError With {.Message = "not signed", .RejectionReasonId = 1})
        Assert.Equal(TypeDefinition.StepStatus.Completed, controller.Process(rejected))
        ' The status is sent twice, both times as Rejected, and the package leaves its queue: no
        ' current queue id remains.
        Assert.Equal({"Rejected", "Rejected"}, sent.ToArray())
        Assert.False(rejected.CurrentQueueId.HasValue)

        sent.Clear()
        Assert.Equal(TypeDefinition.StepStatus.Completed, controller.Process(PackageInQueue(queue)))
        ' Without errors, the status is sent only once, as Accepted.
        Assert.Equal({"Accepted"}, sent.ToArray())
    End Sub

    ''' <summary>
    ''' The (inactive) instrument's schema holds the queues Intake, Review and Done (the termination);
    ''' clerk schemaId + 12 works Intake (his default) and Review, clerk 32 none.
    ''' </summary>
    Private Shared Function QueuesForInstrument(ByVal code As String, ByVal schemaId As Integer) As Integer()
        TestDatabase.Execute("INSERT INTO Instruments (Code, Name, Active, eRecord, HasLabelsDefined, WorkflowSchemaID) VALUES (@Code, @Name, @Active, @eRecord, @HasLabelsDefined, @WorkflowSchemaID)",
                             "@Code", code, "@Name", "Quit Claim Deed", "@Active", False, "@eRecord", True, "@HasLabelsDefined", False, "@WorkflowSchemaID", schemaId)
        ' The three tasks get ReportSort and Group values 1, 2 and 99 in that order, all of Type
        ' 2. The returned ids follow the same order.
        Dim ids = {("Intake", 1), ("Review", 2), ("Done", 99)}.Select(Function(q) TestDatabase.Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()",
                                                                                                    "@TaskName", q.Item1, "@ReportSort", q.Item2, "@Group", q.Item2, "@Type", 2)).ToArray()
        For Each id In ids
            ' All three tasks are linked to the schema, which is how the instrument code leads to
            ' them.
            TestDatabase.Execute("INSERT INTO WorkflowSchemaTasks (WorkflowSchemaID, TaskID) VALUES (@WorkflowSchemaID, @TaskID)", "@WorkflowSchemaID", schemaId, "@TaskID", id)
        Next
        ' For schema 19 the user is 31; for schema 18 it is 30. Each test therefore gets its own
        ' clerk and queues.
        TestDatabase.Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@UserID, @TaskID, @DefaultView)", "@UserID", schemaId + 12, "@TaskID", ids(0), "@DefaultView", True)
        TestDatabase.Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@UserID, @TaskID, @DefaultView)", "@UserID", schemaId + 12, "@TaskID", ids(1), "@DefaultView", False)
        ' Both action items are attached to Intake only, with sorts 1 and 2 and types 1 and 2.
        For Each item In {("Fees are correct", 1, 1), ("Helper images match", 2, 2)}
            Dim itemId = TestDatabase.Execute("INSERT INTO ActionItems (Title, Active, Sort, Type) VALUES (@Title, @Active, @Sort, @Type) SELECT SCOPE_IDENTITY()", "@Title", item.Item1, "@Active", True, "@Sort", item.Item2, "@Type", item.Item3)
            TestDatabase.Execute("INSERT INTO WorkflowTaskActionItems (TaskID, ActionItemID) VALUES (@TaskID, @ActionItemID)", "@TaskID", ids(0), "@ActionItemID", itemId)
        Next
        Return ids
    End Function

    <Fact>
    Public Sub QueuesComeFromTheInstrumentAndThePackageMovesThroughThem()
        Dim ids = QueuesForInstrument("QD", 19)
        Dim document As New ERecordDocument With {.InstrumentCode = "QD"}
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("Q-1"), Date.Now) With {.Package = New Package With {.Documents = New List(Of IERecordDocument) From {document}}}
        package.Status = New Status With {.Description = TypeDefinition.StatusType.Received}
        ' The queues are looked up through the document's instrument code and its schema, and the
        ' package starts in Intake.
        Repository.Workflows.InitializeQueueManagerForPackage(package)
        Assert.Equal("Intake", package.QueueManager.CurrentQueue.Name)
        ' Both items are attached to Intake, but only the first one is offered here.
        ' GetAllItemsByQueue in the checklist test returns both.
        Assert.Equal({"Fees are correct"}, package.QueueManager.CurrentItemsAvailable.Single().ActionItems.Select(Function(a) a.Title).ToArray())
        package.QueueManager.MoveToNextQueue()
        ' Moving on also updates CurrentQueueId on the package.
        Assert.Equal(ids(1), package.CurrentQueueId)
        package.QueueManager.MoveToNextQueue()
        ' From Review one move reaches Done. The extra move leaves the package there, so Done
        ' stays the last queue.
        package.QueueManager.MoveToNextQueue()
        Assert.Equal("Done", package.QueueManager.CurrentQueue.Name)
        Dim withoutTermination As New QueueManager(Nothing, Nothing)
        ' Without a termination queue, the phases are exactly the definitions given, in the order
        ' given.
        withoutTermination.AddWorkflowsToQueues(ids.Take(2).Select(Function(id) CType(New QueueDefinition(Repository.Workflows.FindQueue(id), document, Nothing), IQueueDefinition)).ToList())
        Assert.Equal({"Intake", "Review"}, withoutTermination.QueuePhases.Select(Function(phase) phase.Queue.Name).ToArray())

        ' Building a user object does not change the current clerk, which stays 1.
        Dim clerk As New BrateNoUser("clerk31", 31, "Clerk 31", "Recording", 1, 31)
        Assert.True(Repository.Workflows.IsUserAuthorizedForQueue(ids(0), 31))
        Assert.False(Repository.Workflows.IsUserAuthorizedForQueue(ids(0), 32))
        Assert.Equal(ids(0), Repository.Workflows.UsersDefaultQueue(clerk).Id)
        ' A user with no default queue gets Nothing.
        Assert.Null(Repository.Workflows.UsersDefaultQueue(New BrateNoUser("clerk32", 32, "Clerk 32", "Recording", 1, 32)))
        Assert.Equal({"Intake", "Review"}, Repository.Workflows.GetUsersQueues(clerk).Select(Function(q) q.Name).ToArray())
        ' Each queue allows only user 31, so the two lists joined give 31 twice.
        Assert.Equal({31, 31}, Repository.Workflows.GetUsersAllowedAccessToQueue(ids(1)).Concat(Repository.Workflows.GetUsersAllowedAccessToQueue(ids(0))).ToArray())
        Assert.Equal("Review", Repository.Workflows.FindQueue(ids(1)).Name)
        ' An unknown queue id gives a queue with Id 0, not Nothing.
        Assert.Equal(0, Repository.Workflows.FindQueue(-1).Id)
        ' The tasks stored with Type 2 appear among the Automated queues.
        Assert.Contains(ids(2), Repository.Workflows.GetAllQueues(Utilities.Workflow.WorkflowTaskType.Automated).Select(Function(q) q.Id))
    End Sub

    <Fact>
    Public Sub ReviewChecklistComesFromTheQueue()
        ' Schema 18 and code QC keep these rows apart from the other queue test.
        Dim ids = QueuesForInstrument("QC", 18)
        ' Intake lists both items in Sort order, and Review has none.
        Assert.Equal({"Fees are correct", "Helper images match"}, Repository.ValidationActions.GetAllItemsByQueue(ids(0), True).Select(Function(a) a.Title).ToArray())
        Assert.Empty(Repository.ValidationActions.GetAllItemsByQueue(ids(1), True))
        Assert.Equal(2, Repository.ValidationActions.GetDefaultItemsForDocument().Count())
        ' The list with helper documents ends with a "Helper Images Reviewed" item, a title that
        ' none of the seeded items have.
        Assert.Equal("Helper Images Reviewed", Repository.ValidationActions.GetItemsForDocumentWithHelper().Last().Title)
    End Sub

End Class
