Imports System.ComponentModel
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.Interfaces.BrateNo
Imports ERecordingModule.DataAccess

Namespace Common.Domain.BrateNo
  ''' <summary>
  ''' Every setter raises PropertyChanged.
  ''' </summary>
  Public Class Document : Implements IDocument, INotifyPropertyChanged


#Region "Properties "

    ''' <summary>
    ''' Consideration and MortgageAmount are nullable, so Nothing (no amount given) stays distinct
    ''' from an amount of 0. Neither setter checks sign or range.
    ''' </summary>
    Private _consideration As Decimal?
    Public Property Consideration As Decimal? Implements IDocument.Consideration
      Get
        Return _consideration
      End Get
      Set(ByVal value As Decimal?)
        _consideration = value
        _NotifyPropertyChanged("Consideration")
      End Set
    End Property

    Private _mortgageAmount As Decimal?
    Public Property MortgageAmount As Decimal? Implements IDocument.MortgageAmount
      Get
        Return _mortgageAmount
      End Get
      Set(ByVal value As Decimal?)
        _mortgageAmount = value
        _NotifyPropertyChanged("MortgageAmount")
      End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string, but the setter stores whatever it receives, Nothing included, so
    ''' callers can't assume the value is never Nothing.
    ''' </summary>
    Private _createdByName As String = String.Empty
    Public Property CreatedByName As String Implements IDocument.CreatedByName
      Get
        Return _createdByName
      End Get
      Set(ByVal value As String)
        _createdByName = value
        _NotifyPropertyChanged("CreatedByName")
      End Set
    End Property

    ''' <summary>
    ''' This field backs CreatorID. Notifications carry the property name "CreatorID", not the field
    ''' name, because binding listeners match on property names.
    ''' </summary>
    Private _createdById As Integer?
    Public Property CreatorID As Integer? Implements IDocument.CreatorID
      Get
        Return _createdById
      End Get
      Set(ByVal value As Integer?)
        _createdById = value
        _NotifyPropertyChanged("CreatorID")
      End Set
    End Property

    ''' <summary>
    ''' Integer ids start at 0 and the nullable ones start as Nothing. A 0 here only means the value
    ''' was never set; no setter rejects it.
    ''' </summary>
    Private _ePackageId As Integer = 0
    Public Property ePackageId As Integer Implements IDocument.ePackageId
      Get
        Return _ePackageId
      End Get
      Set(ByVal value As Integer)
        _ePackageId = value
        _NotifyPropertyChanged("ePackageId")
      End Set
    End Property

    Private _eRecorded As Boolean?
    Public Property eRecorded As Boolean? Implements IDocument.eRecorded
      Get
        Return _eRecorded
      End Get
      Set(ByVal value As Boolean?)
        _eRecorded = value
        _NotifyPropertyChanged("eRecorded")
      End Set
    End Property

    Private _id As Integer = 0
    Public Property Id As Integer Implements IDocument.Id
      Get
        Return _id
      End Get
      Set(ByVal value As Integer)
        _id = value
        _NotifyPropertyChanged("Id")
      End Set
    End Property

    ''' <summary>
    ''' A new Document starts with an empty list, so enumerating Images works before anything is
    ''' assigned. Assigning Nothing stores Nothing, and the getter then returns Nothing.
    ''' </summary>
    Private _images As List(Of IDocumentImage) = New List(Of IDocumentImage)
    Public Property Images As IEnumerable(Of IDocumentImage) Implements IDocument.Images
      Get
        Return _images
      End Get
      Set(ByVal value As IEnumerable(Of IDocumentImage))
        ' Any sequence is copied into the list, so an array or a query result is accepted.
        _images = value?.ToList()
        _NotifyPropertyChanged("Images")
      End Set
    End Property

    ''' <summary>
    ''' Instrument and InstrumentID are stored separately. Setting one leaves the other as it was,
    ''' so callers must keep them consistent themselves.
    ''' </summary>
    Private _instrument As IDocumentInstrument
    Public Property Instrument As IDocumentInstrument Implements IDocument.Instrument
      Get
        Return _instrument
      End Get
      Set(ByVal value As IDocumentInstrument)
        _instrument = value
        _NotifyPropertyChanged("Instrument")
      End Set
    End Property

    Private _instrumentId As Integer = 0
    Public Property InstrumentID As Integer Implements IDocument.InstrumentID
      Get
        Return _instrumentId
      End Get
      Set(ByVal value As Integer)
        _instrumentId = value
        _NotifyPropertyChanged("InstrumentID")
      End Set
    End Property

    Private _number As String = String.Empty
    Public Property Number As String Implements IDocument.Number
      Get
        Return _number
      End Get
      Set(ByVal value As String)
        _number = value
        _NotifyPropertyChanged("Number")
      End Set
    End Property

    Private _pages As Integer?
    Public Property Pages As Integer? Implements IDocument.Pages
      Get
        Return _pages
      End Get
      Set(ByVal value As Integer?)
        _pages = value
        _NotifyPropertyChanged("Pages")
      End Set
    End Property


    Private _recordedDate As Date?
    Public Property RecordedDate As Date? Implements IDocument.RecordedDate
      Get

        ' The option is read on every get, so the result follows the current option rather than
        ' the one in force when the date was set. The stored value is left as it was set.
        If Not _recordedDate.HasValue Then Return Nothing

        ' The value is round-tripped through current-culture strings. The long format keeps
        ' seconds, while the short format drops them, so 14:05:37 reads as 14:05 on a typical
        ' culture.
        If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
          ' CDate parses the joined string with the current culture, the same culture that
          ' produced it. The date part survives, and the time keeps whatever precision the chosen
          ' pattern shows.
          Return CDate(_recordedDate.Value.ToShortDateString _
                                & " " _
                                & _recordedDate.Value.ToLongTimeString)
        Else
          Return CDate(_recordedDate.Value.ToShortDateString _
                                & " " _
                                & _recordedDate.Value.ToShortTimeString)
        End If
      End Get
      Set(ByVal value As Date?)

        ' Nothing is stored as is, without formatting.
        If Not value.HasValue Then
          _recordedDate = value
        Else
          ' The setter reads the same option as the getter. With the short format, seconds are
          ' dropped when the value is stored, so switching to the long format later cannot restore
          ' them: 14:05:37 stored this way reads back as 14:05:00. A time pattern without
          ' fractional seconds also drops the milliseconds.
          If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
            _recordedDate = CDate(value.Value.ToShortDateString _
                                  & " " _
                                  & value.Value.ToLongTimeString)
          Else
            _recordedDate = CDate(value.Value.ToShortDateString _
                                  & " " _
                                  & value.Value.ToShortTimeString)
          End If
        End If
        ' One notification is raised after either branch has stored the value, including when
        ' Nothing was assigned.
        _NotifyPropertyChanged("RecordedDate")
      End Set
    End Property


#Region "Fees"

    ''' <summary>
    ''' TotalAmount relies on this holding a list. A new Document has an empty one, but assigning
    ''' Nothing replaces it.
    ''' </summary>
    Private _transactions As List(Of IFee) = New List(Of IFee)
    Public Property TransactionFees As IEnumerable(Of IFee) Implements IDocument.TransactionFees
      Get
        Return _transactions
      End Get
      Set(ByVal value As IEnumerable(Of IFee))
        ' Same rule as Images: any sequence is copied into the list.
        _transactions = value?.ToList()
        _NotifyPropertyChanged("TransactionFees")
      End Set
    End Property

    ''' <summary>
    ''' Adds Amount across all fees, and an empty list gives 0. For example, fees of 10.00 and 2.50
    ''' total 12.50.
    ''' </summary>
    Public Function TotalAmount() As Decimal
      ' The sum is kept in Decimal, and the 0.0 literal is converted to a Decimal zero.
      Dim total As Decimal = 0.0
      ' The loop walks the property rather than the field, so it sums whatever sequence the setter
      ' last stored.
      For Each tran In TransactionFees
        total += tran.Amount
      Next

      Return total
    End Function

#End Region


#Region "Grouping"

    ''' <summary>
    ''' ReceiptNumber and ReceiptId are stored independently. Changing one neither clears nor
    ''' updates the other.
    ''' </summary>
    Private _ReceiptNumber As String = String.Empty
    Public Property ReceiptNumber As String Implements IDocument.ReceiptNumber
      Get
        Return _ReceiptNumber
      End Get
      Set(value As String)
        _ReceiptNumber = value
        _NotifyPropertyChanged("ReceiptNumber")
      End Set
    End Property

    Private _receiptId As Integer = 0
    Public Property ReceiptId As Integer Implements IDocument.ReceiptId
      Get
        Return _receiptId
      End Get
      Set(ByVal value As Integer)
        _receiptId = value
        _NotifyPropertyChanged("ReceiptId")
      End Set
    End Property

    ''' <summary>
    ''' DocumentSequence starts at 0 and takes any Integer; nothing here checks its order against
    ''' other documents on the same receipt.
    ''' </summary>
    Private _documentSequence As Integer = 0
    Public Property DocumentSequence As Integer Implements IDocument.DocumentSequence
      Get
        Return _documentSequence
      End Get
      Set(ByVal value As Integer)
        _documentSequence = value
        _NotifyPropertyChanged("DocumentSequence")
      End Set
    End Property


#End Region


#End Region


#Region "Methods "

    ''' <summary>
    ''' Every setter calls this after assigning its field, so handlers that read the property during
    ''' the event see the new value. No setter compares old and new values, so assigning an
    ''' unchanged value still raises the event.
    ''' </summary>
    Private Sub _NotifyPropertyChanged(ByVal info As String)
      ' RaiseEvent does nothing when no handler is attached. Otherwise handlers run synchronously,
      ' before the setter returns.
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub

#End Region


    ''' <summary>
    ''' The declared signature must match INotifyPropertyChanged.PropertyChanged for the Implements
    ''' clause. The sender is always this Document, and the argument carries the exact property name
    ''' string.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

  End Class
End Namespace
