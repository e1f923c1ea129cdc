Imports Utilities.Workflow

Namespace Domain

    Public Interface IQueueDefinition
        Property Documents As List(Of IERecordDocument)
        Property ActionItems As List(Of IActionItem)
        Property Queue As IWorkflowTask
    End Interface

    Public Interface IQueueManager

        ''' <summary>
        ''' Queue is first-in first-out, so definitions are taken in the same order they were
        ''' enqueued.
        ''' </summary>
        ReadOnly Property QueuePhases As Queue(Of IQueueDefinition)

        ReadOnly Property CurrentQueue As IWorkflowTask

        ReadOnly Property CurrentItemsAvailable As List(Of IERecordDocument)

        Event MoveToNextQueueCompleted As EventHandler(Of QueueWorkflowEventArgs)

        Sub AddWorkflowsToQueues(definitions As List(Of IQueueDefinition))

        ''' <summary>
        ''' This method will move to the next queue on the queue list.  If at the end of the list, it will mark the last queue as Completed.
        ''' </summary>
        ''' <remarks>
        ''' This method will NOT change the associated workflow task. That action should be taken in place, or prior to calling this method.
        ''' </remarks>
        Sub MoveToNextQueue()


    End Interface
End Namespace
