Imports Utilities.Workflow

Namespace DataAccess.Entity
    ''' <summary>
    ''' The enabled steps of one queue (WorkflowTaskSteps joined to WorkflowSteps), in step order,
    ''' for the WorkflowManager that runs them.
    ''' </summary>
    Public Class WorkflowDefinitionRepository
        Implements IWorkflowDefinitionRepository

        ''' <summary>
        ''' This id is set once in the constructor and is matched against TaskID. Each instance
        ''' therefore serves only one queue.
        ''' </summary>
        Private ReadOnly _queueId As Integer

        Public Sub New(ByVal queueId As Integer)
            _queueId = queueId
        End Sub

        Public Function GetDefinitions() As IEnumerable(Of Utilities.IWorkflowDefinition) Implements IWorkflowDefinitionRepository.GetDefinitions
            Using context = Repository.GetContext
                ' ToList runs the query while the context is still open. Disabled steps are
                ' filtered out here, and the rest come back in StepOrder.
                Dim steps = (From taskStep In context.WorkflowTaskSteps
                             Join workflowStep In context.WorkflowSteps On taskStep.StepID Equals workflowStep.StepID
                             Where taskStep.TaskID = _queueId And taskStep.Enabled
                             Order By taskStep.StepOrder
                             Select workflowStep.Name, workflowStep.ClassInstanceName, taskStep.StepOrder, workflowStep.IsUserDefined).ToList

                ' Enabled is always True because only enabled rows pass the filter above. The
                ' mapping runs in memory on the loaded list.
                Return steps.Select(Function(s) New WorkflowDefinition With {.Name = s.Name, .ClassInstanceName = s.ClassInstanceName,
                                                                           .StepOrder = s.StepOrder, .Enabled = True,
                                                                           .IsUserDefined = s.IsUserDefined}).ToList
            End Using
        End Function
    End Class
End Namespace
