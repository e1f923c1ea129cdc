''' <summary>
''' Records the outcome of recording a document: who recorded it and when, page count, fee lines,
''' total amount, volume and page, and document number. Each property stores its value as given.
''' TotalAmount is held separately and is not computed from RecordingFees, so callers that change
''' the fees must update the total themselves.
''' </summary>
Public Class RecordingEndorsement
    Implements IRecordingEndorsement

    Private _createdById As Integer = 0
    Private _createdByName As String = String.Empty
    ''' <summary>
    ''' Nullable with no initializer, so DateTimeRecorded is Nothing until set.
    ''' </summary>
    Private _dateTimeRecorded As DateTime?
    Private _pages As Integer = 0
    ''' <summary>
    ''' Starts as an empty list, and the getter returns that same list, so fees are added in place.
    ''' The setter swaps in the caller's list without copying it.
    ''' </summary>
    Private _recordingFees As New List(Of IFee)
    Private _totalAmount As Decimal = 0
    ''' <summary>
    ''' Volume and page are strings, so a value like "0012" reads back unchanged.
    ''' </summary>
    Private _volume As String = String.Empty
    Private _volumePage As String = String.Empty
    Private _docNumber As String = String.Empty

    Public Property CreatedByName As String Implements IRecordingEndorsement.CreatedByName
        Get
            Return _createdByName
        End Get
        Set(ByVal value As String)
            _createdByName = value
        End Set
    End Property

    Public Property DateTimeRecorded As DateTime? Implements IRecordingEndorsement.DateTimeRecorded
        Get
            Return _dateTimeRecorded
        End Get
        Set(ByVal value As DateTime?)
            _dateTimeRecorded = value
        End Set
    End Property

    Public Property Pages As Integer Implements IRecordingEndorsement.Pages
        Get
            Return _pages
        End Get
        Set(ByVal value As Integer)
            _pages = value
        End Set
    End Property

    Public Property RecordingFees As List(Of IFee) Implements IRecordingEndorsement.RecordingFees
        Get
            Return _recordingFees
        End Get
        Set(ByVal value As List(Of IFee))
            _recordingFees = value
        End Set
    End Property

    Public Property TotalAmount As Decimal Implements IRecordingEndorsement.TotalAmount
        Get
            Return _totalAmount
        End Get
        Set(ByVal value As Decimal)
            _totalAmount = value
        End Set
    End Property

    Public Property Volume As String Implements IRecordingEndorsement.Volume
        Get
            Return _volume
        End Get
        Set(ByVal value As String)
            _volume = value
        End Set
    End Property

    Public Property VolumePage As String Implements IRecordingEndorsement.VolumePage
        Get
            Return _volumePage
        End Get
        Set(ByVal value As String)
            _volumePage = value
        End Set
    End Property

    Public Property DocumentNumber As String Implements IRecordingEndorsement.DocumentNumber
        Get
            Return _docNumber
        End Get
        Set(value As String)
            _docNumber = value
        End Set
    End Property
End Class
