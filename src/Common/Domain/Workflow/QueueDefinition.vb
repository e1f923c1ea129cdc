' Bundles one workflow queue with the documents and action items routed to it, and the constructor
' builds all of it in one step.
Imports ERecordingModule.Common.Interfaces.QueueWorkflow
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain.Workflow
    Public Class QueueDefinition : Implements IQueueDefinition
        Public Property Documents As List(Of IERecordDocument) Implements IQueueDefinition.Documents
        Public Property Queue As Utilities.Workflow.IWorkflowTask Implements IQueueDefinition.Queue
        Public Property ActionItems As List(Of IActionItem) Implements IQueueDefinition.ActionItems

        ''' <summary>
        ''' Requires a queue, then creates fresh Documents and ActionItems lists, because the
        ''' auto-properties are still Nothing here. It then adds the single given document, even if
        ''' that document is Nothing.
        ''' </summary>
        Public Sub New(workflowQueue As Utilities.Workflow.IWorkflowTask, document As IERecordDocument, ByVal actionItemsIn As List(Of IActionItem))

            If workflowQueue Is Nothing Then
                Throw New ArgumentNullException("The workflow Queue must have a value.")
            End If

            If Me.Documents Is Nothing Then
                Me.Documents = New List(Of IERecordDocument)
            End If

            If actionItemsIn Is Nothing Then
                actionItemsIn = New List(Of IActionItem)
            End If

            If Me.ActionItems Is Nothing Then
                Me.ActionItems = New List(Of IActionItem)
            End If

            Me.Queue = workflowQueue
            Me.Documents.Add(document)
            If actionItemsIn Is Nothing OrElse actionItemsIn.Count <= 0 Then

            ElseIf actionItemsIn.Count > 0 Then
                ' AddRange copies the items into this object's own list, so later adds or removes
                ' on the caller's list do not change ActionItems. A null or empty input leaves
                ' ActionItems empty.
                Me.ActionItems.AddRange(actionItemsIn)
            End If


        End Sub
    End Class
End Namespace
