' Describes one recording problem, either a general error or a rejection, whose text comes from a
' stored message or an attached exception. Two getters derive their values: Message falls back to
' the exception's text, and IsRejection is forced to true by a rejection reason id.
Namespace Domain
  Public Class RecordingError
    Implements IRecordingError

    Private _message As String = String.Empty
    Private _exception As Exception
    Private _isRejection As Boolean
    Private _id As Integer = 0
    ''' <summary>
    ''' Nothing by default, unlike the other numeric fields, which start at zero.
    ''' </summary>
    Private _priaDocIndex? As Integer = Nothing
    Private _rejectionReasonId As Integer = 0
    Private _isSelected As Boolean = False
    ''' <summary>
    ''' New errors start active and unselected, with zero ids and sort order.
    ''' </summary>
    Private _isActive As Boolean = True
    Private _sortOrder As Integer = 0

    Property Exception() As System.Exception Implements IRecordingError.Exception
      Get
        Return _exception
      End Get
      Set(ByVal value As System.Exception)
        _exception = value
      End Set
    End Property

    Property Message() As String Implements IRecordingError.Message
      Get
        ' The stored message wins when it is not empty. Setting Message to Nothing or an empty
        ' string brings back the exception's text, and with no exception the empty value itself is
        ' returned.
        If String.IsNullOrEmpty(_message) AndAlso _exception IsNot Nothing Then
          Return _exception.Message
        Else
          Return _message
        End If
      End Get
      Set(ByVal value As String)
        _message = value
      End Set
    End Property

    Property Id() As Integer Implements IRecordingError.Id
      Get
        Return _id
      End Get
      Set(ByVal value As Integer)
        _id = value
      End Set
    End Property

    Property PRIADocumentIndex() As Integer? Implements IRecordingError.PRIADocumentIndex
      Get
        Return _priaDocIndex
      End Get
      Set(ByVal value As Integer?)
        _priaDocIndex = value
      End Set
    End Property

    Property RejectionReasonId() As Integer Implements IRecordingError.RejectionReasonId
      Get
        Return _rejectionReasonId
      End Get
      Set(ByVal value As Integer)
        _rejectionReasonId = value
      End Set
    End Property

    Property IsRejection() As Boolean Implements IRecordingError.IsRejection
      Get
        ' Any positive RejectionReasonId, such as 4, makes this true whatever flag was set. With 0
        ' or a negative id, the stored flag decides.
        If Me.RejectionReasonId > 0 Then
          Return True
        Else
          Return _isRejection
        End If
      End Get
      Set(ByVal value As Boolean)
        _isRejection = value
      End Set
    End Property

    Property IsSelected() As Boolean Implements IRecordingError.IsSelected
      Get
        Return _isSelected
      End Get
      Set(ByVal value As Boolean)
        _isSelected = value
      End Set
    End Property

    Property IsActive() As Boolean Implements IRecordingError.IsActive
      Get
        Return _isActive
      End Get
      Set(ByVal value As Boolean)
        _isActive = value
      End Set
    End Property

    Property SortOrder() As Integer Implements IRecordingError.SortOrder
      Get
        Return _sortOrder
      End Get
      Set(ByVal value As Integer)
        _sortOrder = value
      End Set
    End Property
  End Class
End Namespace
