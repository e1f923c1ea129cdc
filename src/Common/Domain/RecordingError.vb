' Describes one error or rejection raised while recording, optionally tied to a document index.
' Message and IsRejection are derived: each falls back on another member when its own stored value
' is empty or false.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class RecordingError
        Implements ERecordingModule.Common.Interfaces.IRecordingError

        Public Property Exception As Exception Implements IRecordingError.Exception

        ''' <summary>
        ''' When no text is stored and Exception is set, reading returns Exception.Message;
        ''' assigning an empty string or Nothing brings that fallback back.
        ''' </summary>
        Public Property Message As String Implements IRecordingError.Message
            Get
                If String.IsNullOrEmpty(_message) AndAlso _exception IsNot Nothing Then Return _exception.Message

                Return _message
            End Get
            Set(value As String)
                _message = value
            End Set
        End Property
        Private _message As String = String.Empty

        Public Property Id As Integer = 0 Implements IRecordingError.Id

        Public Property PRIADocumentIndex As Integer? = Nothing Implements IRecordingError.PRIADocumentIndex

        Public Property RejectionReasonId As Integer = 0 Implements IRecordingError.RejectionReasonId

        ''' <summary>
        ''' A positive RejectionReasonId forces True: with RejectionReasonId 3, assigning False
        ''' still reads True, and only a reason id of zero or less lets the stored flag decide.
        ''' </summary>
        Public Property IsRejection As Boolean Implements IRecordingError.IsRejection
            Get
                Return (Me.RejectionReasonId > 0) OrElse _isRejection
            End Get
            Set(value As Boolean)
                _isRejection = value
            End Set
        End Property

        Public Property IsSelected As Boolean = False Implements IRecordingError.IsSelected

        Public Property IsActive As Boolean = True Implements Interfaces.IRecordingError.IsActive
        Public Property SortOrder As Integer = 0 Implements Interfaces.IRecordingError.SortOrder

#Region " Private Members "
        Private _isRejection As Boolean
#End Region

    End Class

End Namespace
