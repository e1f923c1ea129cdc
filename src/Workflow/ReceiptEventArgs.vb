' Carries what a receipt handler needs: the request package, the department and cash drawer ids,
' and the workflow step that raised the request, stored in the inherited _currentStep field. The
' package is required and fixed at construction, while the handler may change the two ids.
Namespace Workflow

    Public Class ReceiptEventArgs
        Inherits Utilities.Workflow.AWorkflowEventArgs

#Region "Private Fields"

        Private _requestPackage As IRequestPackage
        Private _departmentId As Integer = 0
        Private _cashDrawerId As Integer = 0

#End Region 'Private Fields

#Region "Public Constructors"

        Public Sub New(ByVal package As IRequestPackage, ByVal deptId As Integer, ByVal cashDrawerId As Integer, ByRef stepper As Utilities.Workflow.IWorkflowStepper)
            ' Nothing is refused here, so RequestPackage never returns Nothing.
            If package Is Nothing Then
                Throw New InvalidOperationException("IRequestPackage must have a value to create a Receipt.")
            End If
            _requestPackage = package
            _cashDrawerId = cashDrawerId
            _departmentId = deptId
            ' The stepper is declared ByRef but is only stored, so the caller's variable is never
            ' reassigned.
            _currentStep = stepper
        End Sub

#End Region 'Public Constructors

#Region "Public Properties"

        Public ReadOnly Property RequestPackage As IRequestPackage
            Get
                Return _requestPackage
            End Get
        End Property

        Public Property Department As Integer
            Get
                Return _departmentId
            End Get
            Set(value As Integer)
                _departmentId = value
            End Set
        End Property

        Public Property CashDrawer As Integer
            Get
                Return _cashDrawerId
            End Get
            Set(value As Integer)
                _cashDrawerId = value
            End Set
        End Property

#End Region 'Public Properties

    End Class

End Namespace
