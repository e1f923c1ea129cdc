' Stores the recording details kept for an endorsement: who created it, when it was recorded, the
' page count, fees, total, book and page, instrument and receipt numbers and document sequence.
' Every member is a plain get/set over a private field except DateTimeRecordedText, which formats
' the nullable recorded time for display.
Imports ERecordingModule.Domain

Namespace Domain
  Public Class RecordingEndorsement
    Implements IRecordingEndorsement

    Public Property CreatedByName As String Implements IRecordingEndorsement.CreatedByName
      Get
        Return _createdByName
      End Get
      Set(ByVal value As String)
        _createdByName = value
      End Set
    End Property
    Public Property DateTimeRecorded As Date? Implements IRecordingEndorsement.DateTimeRecorded
      Get
        Return _dateTimeRecorded
      End Get
      Set(ByVal value As Date?)
        _dateTimeRecorded = value
      End Set
    End Property
    ''' <summary>
    ''' Uses a 12-hour clock with an AM/PM marker and zero-padded fields. It returns Nothing rather
    ''' than an empty string when no time has been recorded.
    ''' </summary>
    Public ReadOnly Property DateTimeRecordedText As String Implements IRecordingEndorsement.DateTimeRecordedText
      Get
        Return If(Me.DateTimeRecorded.HasValue, Me.DateTimeRecorded.Value.ToString("MM/dd/yyyy hh:mm:ss tt"), Nothing)
      End Get
    End Property
    ''' <summary>
    ''' The defaults make a fresh instance usable: strings start empty rather than Nothing, numbers
    ''' start at zero, and the fee list already exists.
    ''' </summary>
    Private _createdById As Integer = 0
    Private _createdByName As String = String.Empty
    ''' <summary>
    ''' Stays Nothing until a recorded time is set, and DateTimeRecordedText relies on that to
    ''' return Nothing.
    ''' </summary>
    Private _dateTimeRecorded As Date?
    Private _pages As Integer = 0
    ''' <summary>
    ''' Created with the instance so callers can add fees straight away. The RecordingFees setter
    ''' can still replace it, including with Nothing.
    ''' </summary>
    Private _recordingFees As New List(Of IFee)
    ''' <summary>
    ''' Kept separately from the fee list. Nothing in this class sums RecordingFees into it, so
    ''' callers must set it themselves.
    ''' </summary>
    Private _totalAmount As Decimal = 0
    Private _volume As String = String.Empty
    Private _volumePage As String = String.Empty
    Private _instrumentNumber As String = String.Empty
    Private _receiptNumber As String = String.Empty
    Private _docSequence As Integer = 0

    ''' <summary>
    ''' The recording fees for all the the documents
    ''' for this endorsement.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RecordingFees() As System.Collections.Generic.List(Of ERecordingModule.Domain.IFee) Implements ERecordingModule.Domain.IRecordingEndorsement.RecordingFees
      Get
        Return _recordingFees
      End Get
      Set(ByVal value As System.Collections.Generic.List(Of ERecordingModule.Domain.IFee))
        _recordingFees = value
      End Set
    End Property

    ''' <summary>
    ''' Stored as given with no range check, so zero or negative counts are accepted.
    ''' </summary>
    Public Property Pages() As Integer Implements ERecordingModule.Domain.IRecordingEndorsement.Pages
      Get
        Return _pages
      End Get
      Set(ByVal value As Integer)
        _pages = value
      End Set
    End Property

    Public Property TotalAmount() As Decimal Implements ERecordingModule.Domain.IRecordingEndorsement.TotalAmount
      Get
        Return _totalAmount
      End Get
      Set(ByVal value As Decimal)
        _totalAmount = value
      End Set
    End Property

    Public Property Volume() As String Implements ERecordingModule.Domain.IRecordingEndorsement.Volume
      Get
        Return _volume
      End Get
      Set(ByVal value As String)
        _volume = value
      End Set
    End Property

    Public Property VolumePage() As String Implements ERecordingModule.Domain.IRecordingEndorsement.VolumePage
      Get
        Return _volumePage
      End Get
      Set(ByVal value As String)
        _volumePage = value
      End Set
    End Property

    Public Property InstrumentNumber() As String Implements ERecordingModule.Domain.IRecordingEndorsement.InstrumentNumber
      Get
        Return _instrumentNumber
      End Get
      Set(ByVal value As String)
        _instrumentNumber = value
      End Set
    End Property

    Public Property ReceiptNumber() As String Implements ERecordingModule.Domain.IRecordingEndorsement.ReceiptNumber
      Get
        Return _receiptNumber
      End Get
      Set(ByVal value As String)
        _receiptNumber = value
      End Set
    End Property

    Public Property DocSequence() As Integer Implements ERecordingModule.Domain.IRecordingEndorsement.DocSequence
      Get
        Return _docSequence
      End Get
      Set(ByVal value As Integer)
        _docSequence = value
      End Set
    End Property
  End Class
End Namespace
