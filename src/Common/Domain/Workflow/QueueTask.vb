' Represents a workflow queue as an IWorkflowTask. Its task type is stored as a nullable integer
' id and converted to the WorkflowTaskType enum on each read.
Namespace Common.Domain.Workflow
Public Class QueueTask : Implements Utilities.Workflow.IWorkflowTask
    Public Property [Group] As Integer Implements Utilities.Workflow.IWorkflowTask.Group
    Public Property Id As Integer Implements Utilities.Workflow.IWorkflowTask.Id
    Public Property Name As String Implements Utilities.Workflow.IWorkflowTask.Name
    Public Property Priority As Integer Implements Utilities.Workflow.IWorkflowTask.Priority
    Private _typeId As Nullable(Of Integer)
    Public Property [Type] As Utilities.Workflow.WorkflowTaskType Implements Utilities.Workflow.IWorkflowTask.Type
        Get
            ' Only ids 1 and 2 map to Compliance and Task. Any other id, or no id at all, reads
            ' back as Unknown, so TypeId 3 gives Unknown.
            Return Me.convertType(Me._typeId)
        End Get
        Set(val As Utilities.Workflow.WorkflowTaskType)
            ' Setting Type stores the enum's integer value, which can then also be read through
            ' TypeId.
            Me._typeId = DirectCast(val, Integer)
        End Set
    End Property

    Public Property TypeId As Nullable(Of Integer)
        Get
            Return _typeId
        End Get
        Set(value As Nullable(Of Integer))
            _typeId = value
        End Set
    End Property

    Public Function IsTermination() As Boolean
        ' Only a priority of exactly 99 counts as termination; 98 or 100 do not.
        Return Priority = 99
    End Function

    Private Function convertType(typeValue As Integer?) As Utilities.Workflow.WorkflowTaskType
        If (typeValue.HasValue) Then
            If typeValue.Value = 1 Then
                Return Utilities.Workflow.WorkflowTaskType.Compliance
            ElseIf typeValue.Value = 2 Then
                Return Utilities.Workflow.WorkflowTaskType.Task
            End If
        End If
        Return Utilities.Workflow.WorkflowTaskType.Unknown
    End Function
End Class
End Namespace
