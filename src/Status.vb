''' <summary>
''' Pairs a status value with a list of recording errors for a request package.
''' </summary>
Public Class Status
    Implements IStatus

    Private _description As StatusType
    ''' <summary>
    ''' Starts as an empty list so errors can be added right away. The setter can replace it with
    ''' any list, including Nothing.
    ''' </summary>
    Private _errors As New List(Of IRecordingError)

    Public Property Description As StatusType Implements IStatus.Description
        Get
            Return _description
        End Get
        Set(ByVal value As StatusType)
            _description = value
        End Set
    End Property

    Public Property Errors As List(Of IRecordingError) Implements IStatus.Errors
        Get
            Return _errors
        End Get
        Set(ByVal value As List(Of IRecordingError))
            _errors = value
        End Set
    End Property
End Class
