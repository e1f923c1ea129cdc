' Stand-in for the maker's Utilities library: the workflow engine that ERecordingModule's steps run in.
Imports Utilities.Contracts

''' <summary>
''' One configured step: ClassInstanceName is the full name of the step class.
''' </summary>
Public Interface IWorkflowDefinition
    Property Name As String
    Property ClassInstanceName As String
    Property StepOrder As Integer
    Property Enabled As Boolean
    Property IsUserDefined As Boolean
End Interface

Namespace Workflow

    Public Enum StepStatus
        Running = 1
        Completed = 2
        Failed = 3
        Cancelled = 4
    End Enum

    Public Enum WorkflowTaskType
        None = 0
        Manual = 1
        Automated = 2
    End Enum

    Public Interface IWorkflowStepper
        Function PerformStep() As StepStatus
        Sub StopProcess(ByVal reason As String)
    End Interface

    Public Interface IWorkflowTask
        Property Id As Integer
        Property Name As String
        Property Priority As Integer
        Property Group As Integer
        Property Type As WorkflowTaskType
        Function IsTermination() As Boolean
    End Interface

    ''' <summary>
    ''' Queues (workflow tasks): FindBy takes a queue id.
    ''' </summary>
    Public Interface IWorkflowTaskRepository
        Inherits IRepository(Of IWorkflowTask)
        Function GetQueuesForInstrumentType(ByVal instrumentCode As String) As IEnumerable(Of IWorkflowTask)
    End Interface

    ''' <summary>
    ''' The step definitions that one WorkflowManager runs.
    ''' </summary>
    Public Interface IWorkflowDefinitionRepository
        Function GetDefinitions() As IEnumerable(Of IWorkflowDefinition)
    End Interface

    Public Class WorkflowDefinition
        Implements IWorkflowDefinition
        Public Property Name As String = String.Empty Implements IWorkflowDefinition.Name
        Public Property ClassInstanceName As String = String.Empty Implements IWorkflowDefinition.ClassInstanceName
        Public Property StepOrder As Integer Implements IWorkflowDefinition.StepOrder
        Public Property Enabled As Boolean Implements IWorkflowDefinition.Enabled
        Public Property IsUserDefined As Boolean Implements IWorkflowDefinition.IsUserDefined
    End Class

    ''' <summary>
    ''' Base of the arguments a step hands to its host with itself as the current step.
    ''' </summary>
    Public MustInherit Class AWorkflowEventArgs
        Inherits EventArgs
        Protected _currentStep As IWorkflowStepper
        Public ReadOnly Property WorkflowStep As IWorkflowStepper
            Get
                Return _currentStep
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Creates the enabled steps in StepOrder, each from its class name in the assembly that
    ''' declares T, with the item as its one constructor argument. PerformStep runs them in turn
    ''' until one does not complete or the run is stopped, and returns the last step's status
    ''' (Running when no step ran).
    ''' </summary>
    Public Class WorkflowManager(Of T)
        Implements IWorkflowStepper

        Private ReadOnly _steps As New List(Of IWorkflowStepper)
        Private _stopped As Boolean

        Public Sub New(ByVal itemToProcess As T, ByVal definitions As IWorkflowDefinitionRepository)
            Dim stepAssembly = GetType(T).Assembly
            For Each definition In definitions.GetDefinitions().Where(Function(d) d.Enabled).OrderBy(Function(d) d.StepOrder)
                Dim stepType = stepAssembly.GetType(definition.ClassInstanceName, True)
                _steps.Add(DirectCast(Activator.CreateInstance(stepType, New Object() {itemToProcess}), IWorkflowStepper))
            Next
        End Sub

        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Dim status = StepStatus.Running
            For Each stepItem In _steps
                If _stopped Then Exit For
                status = stepItem.PerformStep()
                If status <> StepStatus.Completed Then Exit For
            Next
            Return status
        End Function

        Public Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
            _stopped = True
        End Sub
    End Class

End Namespace
