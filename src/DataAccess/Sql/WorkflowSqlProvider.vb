Imports Utilities.Workflow

Namespace DataAccess.Sql
    ''' <summary>
    ''' The queues (workflow tasks): those of an instrument type through its workflow schema, and
    ''' one by id.
    ''' </summary>
    Friend Class WorkflowSqlProvider
        Implements IWorkflowTaskRepository

        ''' <summary>
        ''' The queues of the instrument type's workflow schema; an unknown code or an instrument
        ''' without a schema gives none.
        ''' </summary>
        Public Function GetQueuesForInstrumentType(ByVal instrumentCode As String) As IEnumerable(Of IWorkflowTask) Implements IWorkflowTaskRepository.GetQueuesForInstrumentType
            Using context = Repository.GetContext
                Dim tasks = (From instrument In context.Instruments
                             Join schemaTask In context.WorkflowSchemaTasks On instrument.WorkflowSchemaID Equals schemaTask.WorkflowSchemaID
                             Join task In context.WorkflowTasks On schemaTask.TaskID Equals task.TaskID
                             Where instrument.Code = instrumentCode
                             Order By task.ReportSort
                             Select task).ToList
                Return tasks.Select(Function(task) CType(task.ToQueueTask, IWorkflowTask)).ToList
            End Using
        End Function

        ''' <summary>
        ''' The queue with this id, or Nothing when the key is empty or no queue has it.
        ''' </summary>
        Public Function FindBy(ByVal key As Object) As IWorkflowTask Implements Utilities.Contracts.IRepository(Of IWorkflowTask).FindBy
            Dim queueId As Integer
            If key Is Nothing OrElse Not Integer.TryParse(key.ToString, queueId) Then Return Nothing
            Using context = Repository.GetContext
                Dim task = (From t In context.WorkflowTasks Where t.TaskID = queueId).FirstOrDefault
                Return If(task Is Nothing, Nothing, task.ToQueueTask)
            End Using
        End Function

        Default Public Property Item(ByVal key As Object) As IWorkflowTask Implements Utilities.Contracts.IRepository(Of IWorkflowTask).Item
            Get
                Return FindBy(key)
            End Get
            Set(value As IWorkflowTask)
                Throw New NotSupportedException("Queues are not written through this repository.")
            End Set
        End Property
    End Class
End Namespace
