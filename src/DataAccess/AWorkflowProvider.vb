' Abstract contract for workflow queues. Derived providers set up queue management for a package,
' optionally with a supplied task repository. They also find queues by id or task type and decide
' which queues a user may use.
Imports Utilities.Workflow
Imports ERecordingModule.Domain
Namespace DataAccess
    Public MustInherit Class AWorkflowProvider
        Public MustOverride Sub InitializeQueueManagerForPackage(ByVal request As IRequestPackage)
        Public MustOverride Sub InitializeQueueManagerForPackage(ByVal request As IRequestPackage, ByVal repository As IWorkflowTaskRepository)
        Public MustOverride Function FindQueue(ByVal queueId As Integer) As IWorkflowTask
        Public MustOverride Function GetAllQueues(ByVal taskType As WorkflowTaskType) As List(Of IWorkflowTask)
        Public MustOverride Function IsUserAuthorizedForQueue(ByVal queueId As Integer, ByVal userId As Integer) As Boolean
        Public MustOverride Function UsersDefaultQueue(ByVal user As IUser) As IWorkflowTask
        Public MustOverride Function GetUsersQueues(ByVal user As IUser) As List(Of IWorkflowTask)
        ''' <summary>
        ''' The queue id is nullable, so implementations must also handle Nothing.
        ''' </summary>
        Public MustOverride Function GetUsersAllowedAccessToQueue(ByVal currentQueueId As Integer?) As List(Of Integer)
    End Class
End Namespace
