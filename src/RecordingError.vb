''' <summary>
''' Describes one error or rejection for a recording, with an optional exception, message text, ids,
''' a document index and a rejection reason. Message falls back to the exception's message when no
''' text of its own is set. IsRejection is public but not part of IRecordingError, so it can only be
''' reached through this concrete type.
''' </summary>
Public Class RecordingError
    Implements IRecordingError
    Private _message As String = String.Empty
    Private _exception As Exception
    ''' <summary>
    ''' No initializer, so IsRejection starts False.
    ''' </summary>
    Private _isRejection As Boolean
    Private _id As Integer = 0
    Private _priaDocIndex As Integer = 0
    Private _rejectionReason As String = String.Empty
    Private _rejectionReasonId As Integer = 0

    Public Property Exception As Exception Implements IRecordingError.Exception
        Get
            Return _exception
        End Get
        Set(value As Exception)
            _exception = value
        End Set
    End Property

    Public Property Message As String Implements IRecordingError.Message
        Get
            ' For example, with _message empty and an exception whose message is "Timeout",
            ' Message returns "Timeout". Once non-empty text is set, that text wins even if an
            ' exception is present.
            If String.IsNullOrEmpty(_message) AndAlso (_exception Is Nothing) = False Then
                Return _exception.Message
            End If
            Return _message
        End Get
        Set(value As String)
            ' Setting Nothing or empty text brings back the fallback to the exception's message.
            _message = value
        End Set
    End Property

    Public Property Id As Integer Implements IRecordingError.Id
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Public Property PRIADocumentIndex As Integer Implements IRecordingError.PRIADocumentIndex
        Get
            Return _priaDocIndex
        End Get
        Set(value As Integer)
            _priaDocIndex = value
        End Set
    End Property

    Public Property RejectionReason As String Implements IRecordingError.RejectionReason
        Get
            Return _rejectionReason
        End Get
        Set(value As String)
            _rejectionReason = value
        End Set
    End Property

    Public Property RejectionReasonId As Integer Implements IRecordingError.RejectionReasonId
        Get
            Return _rejectionReasonId
        End Get
        Set(value As Integer)
            _rejectionReasonId = value
        End Set
    End Property

    Public Property IsRejection As Boolean
        Get
            Return _isRejection
        End Get
        Set(value As Boolean)
            _isRejection = value
        End Set
    End Property
End Class
