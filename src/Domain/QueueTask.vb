' Holds one workflow step's identity, grouping and ordering. QueueManager sorts phases by
' Priority, merges adjacent phases that share a Group, and stops advancing at the task whose
' IsTermination is true. Type and TypeId read and write the same nullable backing field, so
' setting either one changes the other.
Imports ERecordingModule.Domain
Imports Utilities.Workflow

Namespace Domain
    Public Class QueueTask
        Implements IWorkflowTask

        Private _typeId? As Integer

        Public Property Group As Integer Implements Utilities.Workflow.IWorkflowTask.Group

        Public Property Id As Integer Implements Utilities.Workflow.IWorkflowTask.Id

        Public Property Name As String Implements Utilities.Workflow.IWorkflowTask.Name

        Public Property Priority As Integer Implements Utilities.Workflow.IWorkflowTask.Priority

        Public Property Type As WorkflowTaskType Implements Utilities.Workflow.IWorkflowTask.Type
            Get
                Return convertType(_typeId)
            End Get
            Set(ByVal value As WorkflowTaskType)
                _typeId = CInt(value)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the type identifier for the current <see cref="Utilities.Workflow.IWorkflowTask"/>.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TypeId() As Integer?
            Get
                Return _typeId
            End Get
            Set(ByVal value As Integer?)
                _typeId = value
            End Set
        End Property

        ''' <summary>
        ''' Priority 99 marks the termination phase. QueueManager never dequeues past it and serves
        ''' all available documents instead of the phase's own.
        ''' </summary>
        Public Function IsTermination() As Boolean Implements Utilities.Workflow.IWorkflowTask.IsTermination
            Return Me.Priority = 99
        End Function

        ''' <summary>
        ''' Only 1 and 2 map to a task type. Nothing, or any other number such as 3, yields None.
        ''' </summary>
        Private Function convertType(ByVal typeValue As Integer?) As WorkflowTaskType
            If typeValue.HasValue Then
                If typeValue.Value = 1 Then
                    Return WorkflowTaskType.Manual
                End If
                If typeValue.Value = 2 Then
                    Return WorkflowTaskType.Automated
                End If
            End If
            Return WorkflowTaskType.None
        End Function
    End Class

End Namespace
