' Event data passed to the receipt callback: the package to receipt, the department and cash
' drawer ids, and the workflow step that raised the request.
Namespace Common.Workflow.Instances
    Public Class ReceiptEventArgs
        Inherits Utilities.Workflow.AWorkflowEventArgs

        Private _requestPackage As ERecordingModule.Common.Interfaces.IRequestPackage
        Private _departmentId As Integer = 0
        Private _cashDrawerId As Integer = 0

        Public ReadOnly Property RequestPackage() As Interfaces.IRequestPackage
            Get
                Return _requestPackage
            End Get
        End Property

        ''' <summary>
        ''' Settable after construction, unlike RequestPackage.
        ''' </summary>
        Public Property Department() As Integer
            Get
                Return _departmentId
            End Get
            Set(ByVal value As Integer)
                _departmentId = value

            End Set
        End Property

        Public Property CashDrawer() As Integer
            Get
                Return _cashDrawerId
            End Get
            Set(ByVal value As Integer)
                _cashDrawerId = value
            End Set
        End Property

        ''' <summary>
        ''' Rejects a missing package with InvalidOperationException, so RequestPackage is never
        ''' Nothing. The ids are taken as given with no range check, and the stepper goes into
        ''' _currentStep, inherited from AWorkflowEventArgs.
        ''' </summary>
        Public Sub New(ByVal package As Interfaces.IRequestPackage, ByVal deptId As Integer, ByVal cashDrawerId As Integer, ByRef stepper As Utilities.Workflow.IWorkflowStepper)
            If package Is Nothing Then Throw New InvalidOperationException("IRequestPackage must have a value to create a Receipt.")

            _requestPackage = package
            _cashDrawerId = cashDrawerId
            _departmentId = deptId
            _currentStep = stepper

        End Sub

    End Class
End Namespace
