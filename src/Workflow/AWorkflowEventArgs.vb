Namespace Workflow
''' <summary>
''' Base for workflow event arguments; subclasses set _currentStep so handlers can read
''' WorkflowStep.
''' </summary>
Public MustInherit Class AWorkflowEventArgs
    Inherits EventArgs
    'This class is to be inherited by events that send forward the current workflow
    Protected _currentStep As IWorkflowStepper

    Public ReadOnly Property WorkflowStep() As IWorkflowStepper
        Get
            Return _currentStep
        End Get
    End Property

End Class
End Namespace
