' Builds per-package workflow queue state and answers queue and user-access questions from the
' WorkflowTasks and UserWorkflowTasks tables. InitializeQueueManagerForPackage pairs every
' document with each queue for its instrument code and that queue's validation action items, then
' hands these definitions to a new QueueManager on the request. The query methods each open a
' context from Repository.GetContext inside a Using block and read rows within it, turning them
' into IWorkflowTask objects or id lists. Several of them keep only queues whose Type is 2.
Imports System.Data.Objects.SqlClient
Imports Utilities.Workflow

Namespace DataAccess.Entity
    Public Class WorkflowProvider : Inherits ERecordingModule.DataAccess.AWorkflowProvider
#Region "Public Methods"
        Public Overrides Sub InitializeQueueManagerForPackage(ByVal request As Domain.IRequestPackage)
            ' The single-argument overload uses a new Sql.WorkflowSqlProvider as the queue source;
            ' callers can pass another IWorkflowTaskRepository to the second overload.
            InitializeQueueManagerForPackage(request, _
                                         New Sql.WorkflowSqlProvider)
        End Sub
        Public Overrides Sub InitializeQueueManagerForPackage(ByVal request As Domain.IRequestPackage, ByVal workflowRepository As IWorkflowTaskRepository)
            Dim workFlows As New List(Of Domain.IQueueDefinition)
            ' One QueueDefinition is made per document and queue pair, so two documents whose
            ' instrument codes each map to three queues yield six definitions.
            For Each document In request.FindDocuments
                Dim workflowTasks = workflowRepository.GetQueuesForInstrumentType(document.InstrumentCode)
                For Each workflowTask In workflowTasks
                    ' Action items depend on both the queue id and whether the document's embedded
                    ' file has helper images.
                    Dim actionItems As List(Of IActionItem) = Repository.ValidationActions.GetAllItemsByQueue(workflowTask.Id, document.EmbeddedFile.HasHelperImages)
                    workFlows.Add(New Domain.QueueDefinition(workflowTask, document, actionItems))
                Next

            Next
            ' A starting queue is set only for a package in Received status that has no queue yet.
            ' An existing CurrentQueueId is left as it is, so a package resumes from its saved
            ' queue.
            If request.Status.Description = TypeDefinition.StatusType.Received AndAlso Not (request.CurrentQueueId.HasValue) Then
                request.CurrentQueueId = request.GetStartingWorkflowId()
            End If



            'recall using Current Queue id saved
            Dim currentTask = workflowRepository.FindBy(request.CurrentQueueId)
            ' The cast needs FindDocuments to return a List(Of IERecordDocument) at runtime, or an
            ' InvalidCastException is thrown. The manager must exist before the definitions are
            ' added on the next line.
            request.QueueManager = New Domain.QueueManager(CType(request.FindDocuments, List(Of IERecordDocument)), currentTask)
            request.QueueManager.AddWorkflowsToQueues(workFlows)

        End Sub
        ''' <summary>
        ''' Returns the queue possible for processing instruments of the requested type.
        ''' </summary>
        ''' <returns>List of WorkflowTaskEntity that match the specific type defined.</returns>
        Public Overrides Function GetAllQueues(ByVal taskType As Utilities.Workflow.WorkflowTaskType) As List(Of Utilities.Workflow.IWorkflowTask)
            Using db = Repository.GetContext
            ' The enum is turned into an Integer so the Where clause compares it with the integer
            ' Type column.
            Dim taskTypeId As Integer = CInt(taskType)


            Dim tasks = From task In db.WorkflowTasks
                        Where task.Type = taskTypeId
                        Select task

            Dim queuTasks As New List(Of IWorkflowTask)
            If tasks IsNot Nothing Then
                ' The query runs when it is enumerated here, inside the Using block; enumerating
                ' it after End Using would find the context already disposed.
                For Each row In tasks

                    queuTasks.Add(row.ToQueueTask)
                Next
            End If
            Return queuTasks
            End Using

        End Function
        Public Overrides Function FindQueue(ByVal queueId As Integer) As IWorkflowTask
            Using context = Repository.GetContext
                Dim task = (From t In context.WorkflowTasks
                                                        Where (t.TaskID = queueId)
                            Select t).FirstOrDefault

                ' If no row has this id, an empty QueueTask is returned instead of Nothing, so
                ' callers cannot tell a missing queue by a Nothing check.
                If (task IsNot Nothing) Then
                    Dim queueTask As New Domain.QueueTask
                    With queueTask
                        .Id = task.TaskID
                        .Name = task.TaskName
                        ' ReportSort becomes the priority; GetUsersQueues sorts by the same
                        ' column.
                        .Priority = CInt(task.ReportSort)
                        .Group = CInt(task.Group) '.Group is writen as a string and also as a number 
                        .TypeId = task.Type ' .Type is a number so 0 = multiple docs or 1= single doc per only 1 workflow, 2 = a fixed count of flows
                    End With
                    Return queueTask
                Else

                    Return New Domain.QueueTask
                End If
            End Using
        End Function

        ''' <summary>
        ''' Compares the current queue id of the document package against the links to queue for the providied Users queue. If the package exists on the users queue then the User is authoried to process the package (view/change). 
        ''' </summary>
        Public Overrides Function IsUserAuthorizedForQueue(ByVal queueId As Integer, ByVal userId As Integer) As Boolean
            Using Context = Repository.GetContext
                ' Counts the link rows for this user and queue; any link at all, even a duplicate
                ' one, grants access.
                Dim count = (From task In Context.UserWorkflowTasks
                                                        Where task.UserID = userId And task.TaskID = queueId
                                                        Select task).Count


                Return count > 0
            End Using
        End Function
        Public Overrides Function UsersDefaultQueue(ByVal user As IUser) As IWorkflowTask
            Using context = Repository.GetContext
                ' Takes the first type 2 queue that the user has marked as DefaultView; if there
                ' are several, no order is set, so which one comes back is not fixed.
                Dim defaultQueue = (From task In context.UserWorkflowTasks
                         Join queue In context.WorkflowTasks On task.TaskID Equals queue.TaskID
                       Where task.UserID = user.UserID And
                              task.DefaultView = True And
                              queue.Type = 2
                        Select queue).FirstOrDefault
                If defaultQueue IsNot Nothing Then
                    Return defaultQueue.ToQueueTask
                End If
            End Using
            ' Reached when no default link exists, so the caller gets Nothing here, unlike
            ' FindQueue.
            Return Nothing

        End Function

        Public Overrides Function GetUsersQueues(user As IUser) As System.Collections.Generic.List(Of IWorkflowTask)
            Dim usersqueues As New List(Of IWorkflowTask)
            Using Context = Repository.GetContext
                Dim queueType As Integer = 2
                ' Only type 2 queues linked to the user are returned, in ReportSort order; a user
                ' with no links gets an empty list.
                Dim queues = From task In Context.WorkflowTasks
                           Join userQueues In Context.UserWorkflowTasks On task.TaskID Equals userQueues.TaskID
                           Where task.Type = queueType And
                              userQueues.UserID = user.UserID
                           Select task
                           Order By task.ReportSort


                If queues IsNot Nothing Then
                    For Each queue In queues
                        usersqueues.Add(queue.ToQueueTask)
                    Next
                End If
                Return usersqueues
            End Using

        End Function


        ''' <summary>
        ''' All user Ids that can access the queue
        ''' </summary>
        ''' <param name="currentQueueId">The queue to retrieve the user id's for.</param>
        ''' <returns>List of the ids of all users linked to the queue.</returns>
        Public Overrides Function GetUsersAllowedAccessToQueue(ByVal currentQueueId As Integer?) As List(Of Integer)
            Dim usersAccessableQueueIds As New List(Of Integer)
            ' A queue id of Nothing returns an empty list without opening a context.
            If currentQueueId.HasValue Then
                Using Context = Repository.GetContext
                    ' Links with a null UserID come back as 0, so a queue linked to user 5 and to
                    ' a null user yields {5, 0}.
                    Dim userQueues = (From user In Context.UserWorkflowTasks
                            Join workflowTasks In Context.WorkflowTasks
                            On user.TaskID Equals workflowTasks.TaskID
                            Where (workflowTasks.TaskID = currentQueueId.Value)
                            Select If(user.UserID.HasValue, user.UserID.Value, 0))
                    If userQueues IsNot Nothing Then
                        usersAccessableQueueIds = userQueues.ToList
                    End If
                End Using
            End If

            Return usersAccessableQueueIds
        End Function
#End Region

    End Class
End Namespace
