' Event data that hands event handlers two workflow tasks, the current queue and the previous one.
Imports ERecordingModule.Common.Interfaces
Imports Utilities
Imports Utilities.Workflow

Namespace Common.Domain.Workflow
Public Class QueueWorkflowEventArgs
    Inherits EventArgs
    Public Property CurrentQueue As IWorkflowTask
    Public Property PreviousQueue As IWorkflowTask
End Class
End Namespace
