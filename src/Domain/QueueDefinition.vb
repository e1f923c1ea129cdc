' Pairs one workflow task with the documents and action items for that phase. QueueManager sorts
' these definitions by the task's Priority, moves documents between phases that share a Group, and
' copies the action items onto each document it hands out.
Imports Utilities.Workflow
Namespace Domain
  Public Class QueueDefinition
    Implements IQueueDefinition

    Public Sub New(ByVal workflowQueue As IWorkflowTask, ByVal document As IERecordDocument, ByVal actionItemsIn As List(Of IActionItem))
      If workflowQueue Is Nothing Then
        Throw New ArgumentNullException("The workflow Queue must have a value.")
      End If
      ' On a new instance both lists start as Nothing, so they are created here before anything is
      ' added.
      If Me.Documents Is Nothing Then
        Me.Documents = New List(Of IERecordDocument)
      End If
      If Me.ActionItems Is Nothing Then
        Me.ActionItems = New List(Of IActionItem)
      End If
      Me.Queue = workflowQueue
      Me.Documents.Add(document)
      ' A Nothing or empty action-item list leaves ActionItems empty rather than Nothing.
      If actionItemsIn IsNot Nothing AndAlso actionItemsIn.Count > 0 Then
        Me.ActionItems.AddRange(actionItemsIn)
      End If
    End Sub

    Public Property Documents As System.Collections.Generic.List(Of ERecordingModule.Domain.IERecordDocument) Implements ERecordingModule.Domain.IQueueDefinition.Documents

    Public Property Queue As Utilities.Workflow.IWorkflowTask Implements ERecordingModule.Domain.IQueueDefinition.Queue

    Public Property ActionItems As System.Collections.Generic.List(Of ERecordingModule.Domain.IActionItem) Implements ERecordingModule.Domain.IQueueDefinition.ActionItems
  End Class
End Namespace
