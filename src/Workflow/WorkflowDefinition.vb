' Holds one configured workflow step: its display name, the class to create for it, its place in
' the run order, and whether it is enabled or user defined. Setting Name, StepOrder or Enabled
' raises PropertyChanged, so listeners see the change. ClassInstanceName and IsUserDefined change
' without notification.
Namespace Workflow
Public Class WorkflowDefinition
    Implements System.ComponentModel.INotifyPropertyChanged

    Private _friendlyName As String
    ''' <summary>
    ''' WorkflowManager.GetStepDefinition resolves this type name, so it must name a class in the
    ''' same assembly that implements IWorkflowStepper.
    ''' </summary>
    Private _classInstanceName As String
    Private _stepOrder As Integer
    Private _enabled As Boolean
    Private _isUserDefined As Boolean
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property Name() As String
        Get
            Return _friendlyName
        End Get
        Set(ByVal value As String)
            _friendlyName = value
            NotifyPropertyChanged("Name")
        End Set
    End Property

    Public Property ClassInstanceName() As String
        Get
            Return _classInstanceName
        End Get
        Set(ByVal value As String)
            _classInstanceName = value
        End Set
    End Property

    Public Property StepOrder() As Integer
        Get
            Return _stepOrder
        End Get
        Set(ByVal value As Integer)
            _stepOrder = value
            NotifyPropertyChanged("StepOrder")
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
            NotifyPropertyChanged("Enabled")
        End Set
    End Property

    Public Property IsUserDefined() As Boolean
        Get
            Return _isUserDefined
        End Get
        Set(ByVal value As Boolean)
            _isUserDefined = value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in this assembly creates definitions; StepOrder starts at 0 and Enabled
    ''' at False until they are set.
    ''' </summary>
    Friend Sub New()
        _friendlyName = String.Empty
        _classInstanceName = String.Empty
        _isUserDefined = False
    End Sub

    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(info))
    End Sub

End Class
End Namespace
