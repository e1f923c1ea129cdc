Imports Utilities.Workflow
Imports System.Collections.Generic
Imports System.Linq

Namespace Domain
  Public Class QueueManager
    Implements IQueueManager

    Private _shouldShowAllDocuments As Boolean = False
    Private _allAvailableDocuments As List(Of IERecordDocument) = New List(Of IERecordDocument)
    Private _queuePhases As Queue(Of IQueueDefinition) = New Queue(Of IQueueDefinition)
    Private _currentQueue As IWorkflowTask

    ''' <summary>
    ''' Fires when all the documents in the current queue phase have completed and are moved to the next queue phase.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event MoveToNextQueueCompleted As EventHandler(Of QueueWorkflowEventArgs) Implements IQueueManager.MoveToNextQueueCompleted

    Public ReadOnly Property QueuePhases As Queue(Of IQueueDefinition) Implements IQueueManager.QueuePhases
      Get
        Return _queuePhases
      End Get
    End Property

    Public ReadOnly Property CurrentQueue As Utilities.Workflow.IWorkflowTask Implements ERecordingModule.Domain.IQueueManager.CurrentQueue
      Get
        ' Reading this property also updates _currentQueue. When there are no phases, or the front
        ' phase has no task, a new task with Priority -1 is returned instead of Nothing.
        If _queuePhases.Count > 0 Then
          Dim temp = _queuePhases.Peek.Queue
          If temp IsNot Nothing Then
            _currentQueue = temp
            Return temp
          End If
        End If
        Return New QueueTask With {.Priority = -1}
      End Get
    End Property
    ''' <summary>
    ''' Gets the current queue phases document list which match
    ''' the selected action item. If the selected action item matches
    ''' a primary embedded document then a document type assumed to be 
    ''' the primary will be used.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentItemsAvailable As System.Collections.Generic.List(Of ERecordingModule.Domain.IERecordDocument) Implements ERecordingModule.Domain.IQueueManager.CurrentItemsAvailable
      Get
        ' Reading this property mutates documents. It first clears ActionItems on every available
        ' document, so documents outside the current phase end up with empty lists. A termination
        ' phase lists all available documents rather than its own.
        If _queuePhases.Count > 0 Then
          Dim temp = _queuePhases.Peek
          If temp IsNot Nothing Then
            clearAllActionItem()
            If temp.Queue.IsTermination Then
              Return addActionItemsToAvailableDocument(_allAvailableDocuments, temp)
            End If
            Return addActionItemsToAvailableDocument(temp.Documents, temp)
          End If
        End If
          Return New System.Collections.Generic.List(Of ERecordingModule.Domain.IERecordDocument)
      End Get
    End Property
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="allDocuments">A list of documents provided by the service as the total available to the engine.</param>
    ''' <remarks>This constructor gets called from factory method since it has no means by which to load the queues
    ''' list. This must be done using DI through a other means (Service, Repository, Messaging, whatever)</remarks>
    Public Sub New(ByVal allDocuments As List(Of IERecordDocument), ByVal currentQueue As IWorkflowTask)
      ' A Nothing list keeps the empty default, so later reads never see Nothing.
      If allDocuments IsNot Nothing Then
        _allAvailableDocuments = allDocuments
      End If
      _currentQueue = currentQueue

    End Sub

    Public Sub MoveToNextQueue() Implements ERecordingModule.Domain.IQueueManager.MoveToNextQueue
      If _queuePhases.Count > 0 Then
        Dim args As New QueueWorkflowEventArgs With {.PreviousQueue = CurrentQueue}
        ' A termination phase (Priority 99) is never dequeued. Once it reaches the front, further
        ' calls do nothing and raise no event.
        If Not _queuePhases.Peek.Queue.IsTermination Then

          _queuePhases.Dequeue()
          'and fire the event
          If _queuePhases.Count > 0 Then
            ' After the last phase is dequeued, CurrentQueue stays Nothing in the event args.
            ' PreviousQueue was captured before the dequeue.
            args.CurrentQueue = _queuePhases.Peek.Queue
          End If
          RaiseEvent MoveToNextQueueCompleted(Me, args)
        End If


      End If
    End Sub
    Private Sub checkForCurrentQueue(ByVal current As IWorkflowTask)
      ' Drops phases from the front until the front's priority matches current. If none matches,
      ' the queue is emptied; the recursion stops once CurrentQueue returns the -1 placeholder and
      ' Count is 0.
      If current IsNot Nothing AndAlso current.Priority <> CurrentQueue.Priority Then
        If _queuePhases.Count > 0 Then
          _queuePhases.Dequeue()
          checkForCurrentQueue(current)
        End If
      End If
    End Sub
    ''' <summary>
    ''' Adds a list of queues and there documents into the queue definition queue.
    ''' </summary>
    ''' <param name="definitions">Queue definitions loaded from the database.</param>
    ''' <remarks></remarks>
    Friend Sub AddWorkflowsToQueues(ByVal definitions As System.Collections.Generic.List(Of ERecordingModule.Domain.IQueueDefinition)) Implements ERecordingModule.Domain.IQueueManager.AddWorkflowsToQueues
      For Each definition In CheckForGroupRelations(definitions)
        _queuePhases.Enqueue(definition)
      Next
      checkForCurrentQueue(_currentQueue)
      'make sure to trigger an event
      RaiseEvent MoveToNextQueueCompleted(Me, New QueueWorkflowEventArgs With {.CurrentQueue = Me.CurrentQueue})

    End Sub
    Private Function CheckForGroupRelations(ByVal definitions As List(Of IQueueDefinition)) As List(Of IQueueDefinition)
      ' Phases are handled in ascending priority. LINQ OrderBy is stable, so phases with equal
      ' priority keep their input order.
      definitions = definitions.OrderBy(Function(def) def.Queue.Priority).ToList
      Dim list As New List(Of IQueueDefinition)
      If definitions.Count = 1 Then
        list = definitions
      Else
        ' Adjacent phases in the same group are merged: the earlier phase's documents are appended
        ' to the later one, and the earlier phase is dropped. This changes the input definitions'
        ' Documents lists. A phase is kept only when the next phase's group differs, or when it is
        ' a termination or the last one. Anything after the first termination is ignored. For
        ' example, priorities 1, 2 and 99 in groups A, A and B give phases 2 and 99, where phase 2
        ' also holds phase 1's documents. An empty input gives an empty list.
        For i = 1 To definitions.Count - 1
          Dim d = definitions(i)
          Dim currentDef = definitions(i - 1)

          If currentDef.Queue.Group <> d.Queue.Group Then
            list.Add(currentDef)
          Else
            'skip to the next but transfer the documents over
            d.Documents.AddRange(currentDef.Documents)
          End If
          If d.Queue.IsTermination OrElse i = definitions.Count - 1 Then
            list.Add(d)
            Exit For
          End If
        Next
      End If
      Return list
    End Function
    Private Function addActionItemsToAvailableDocument(ByVal documents As List(Of IERecordDocument), ByVal currentQueue As IQueueDefinition) As List(Of IERecordDocument)

      For Each doc In documents
        ' Each document gets its own CloneActions result instead of sharing the phase's list.
        Dim tempAction = currentQueue.ActionItems.CloneActions
        If doc.EmbeddedFile.HasHelperImages Then
          doc.ActionItems = tempAction
        Else
          ' Documents without helper images receive only the Primary action items.
          doc.ActionItems = tempAction.Where(Function(act) (act.Type = TypeDefinition.EmbeddedDocumentType.Primary)).ToList
        End If
      Next
      ' Returns a new list ordered by Sequence, but it holds the same document objects that were
      ' changed above.
      Return documents.OrderBy(Function(doc) doc.Sequence).ToList
    End Function

    Private Sub clearAllActionItem()
      _allAvailableDocuments.ForEach(Sub(doc) doc.ActionItems = New List(Of IActionItem))
    End Sub
  End Class
End Namespace
