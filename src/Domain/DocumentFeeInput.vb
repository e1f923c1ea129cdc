' Carries a fee input as name, value and value-type strings that all start empty. It looks up its
' fee code in the database by name. It takes part in AEntityBase validation but adds no rules of
' its own.
Namespace Domain
Public Class DocumentFeeInput : Inherits AEntityBase
    Implements IDocumentFeeInput


#Region "Constructors"

    Public Sub New()

    End Sub

#End Region

    ''' <summary>
    ''' Always returns True, so this entity adds no errors of its own to the base class's validity
    ''' checks.
    ''' </summary>
    Public Overrides Function Validate() As Boolean Implements IDocumentFeeInput.Validate
        Return True
    End Function

#Region "Properties"
    Private _name As String = ""
    Public Property Name() As String Implements IDocumentFeeInput.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Private _value As String = ""
    Public Property Value() As String Implements IDocumentFeeInput.Value
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property

    Private _valueType As String = ""
    Public Property ValueType() As String Implements IDocumentFeeInput.ValueType
        Get
            Return _valueType
        End Get
        Set(ByVal value As String)
            _valueType = value
        End Set
    End Property

    ''' <summary>
    ''' Each read opens a new context and runs a query, disposing the context afterwards. It returns
    ''' the Code of the first fee input whose PRIAName equals Name. The result is Nothing when no
    ''' row matches or when Name is empty, because empty PRIANames are excluded.
    ''' </summary>
    Public ReadOnly Property FeeCode() As String Implements IDocumentFeeInput.FeeCode
        Get
            Using context As brateno_eRecordingEntities = Repository.GetContext

                Return context.FeeInputs _
                    .Where(Function(fi) fi.PRIAName = _name And fi.PRIAName <> "" And fi.PRIAName <> String.Empty).Select(Function(fi) fi.Code).FirstOrDefault
            End Using
        End Get
    End Property


#End Region

    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' Sets disposedValue on every call, so a later call finds the instance already marked as
    ''' disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
End Namespace
