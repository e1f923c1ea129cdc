Imports Utilities.Workflow

Namespace Domain
  ''' <summary>
  ''' AddWorkflowsToQueues sets only CurrentQueue. MoveToNextQueue sets PreviousQueue and, unless it
  ''' has just removed the last phase, also sets CurrentQueue.
  ''' </summary>
  Public Class QueueWorkflowEventArgs
    Inherits System.EventArgs


    ''' <summary>
    ''' Gets or sets the Current <see cref="Utilities.Workflow.IWorkflowTask">IWorkflowTask</see>. This allows 
    ''' consumers to use reflection against this value to take action
    ''' depending on the Taskname associate with the workflow.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CurrentQueue As IWorkflowTask

    ''' <summary>
    ''' Gets or sets the Previous <see cref="Utilities.Workflow.IWorkflowTask">IWorkflowTask</see>. This allows 
    ''' consumers to use reflection against this value to take action
    ''' depending on the Taskname associate with the workflow.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PreviousQueue As IWorkflowTask

  End Class
End Namespace
