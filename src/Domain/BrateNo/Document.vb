' Holds one recording document's data behind IDocument and reports every property write through
' PropertyChanged, so bound views refresh after any setter runs. Each setter stores the value and
' then raises the event with the property's own name, even when the new value equals the old one.
' The Images and TransactionFees setters copy what they are given into new lists. RecordedDate
' passes its value through the time-format option on both write and read. TotalAmount adds up
' whatever fees TransactionFees holds at the moment it is called.
Imports ERecordingModule.Domain.Contracts
Namespace Domain.BrateNo
''' <summary>
''' A new instance starts with empty strings, zero ids, unset nullable values, no instrument and
''' empty image and fee lists, so TotalAmount on a fresh document returns 0.
''' </summary>
Public Class Document
    Implements IDocument, ComponentModel.INotifyPropertyChanged

    Public Sub New()

    End Sub

#Region "Properties"

    ''' <summary>
    ''' Nothing means no consideration was given, which callers can tell apart from an amount of 0.
    ''' </summary>
    Public Property Consideration As Nullable(Of Decimal) Implements Contracts.IDocument.Consideration
    Get
        Return _consideration
    End Get
    Set(ByVal value As Nullable(Of Decimal))
        _consideration = value
        NotifyPropertyChanged("Consideration")
    End Set
    End Property

    Public Property MortgageAmount As Nullable(Of Decimal) Implements Contracts.IDocument.MortgageAmount
    Get
        Return _mortgageAmount
    End Get
    Set(ByVal value As Nullable(Of Decimal))
        _mortgageAmount = value
        NotifyPropertyChanged("MortgageAmount")
    End Set
    End Property

    Public Property CreatedByName As String Implements Contracts.IDocument.CreatedByName
    Get
        Return _createdByName
    End Get
    Set(ByVal value As String)
        _createdByName = value
            NotifyPropertyChanged("CreatedByName")
    End Set
    End Property

    Public Property CreatorID As Nullable(Of Integer) Implements Contracts.IDocument.CreatorID
    Get
        Return _createdById
    End Get
    Set(ByVal value As Nullable(Of Integer))
        _createdById = value
            NotifyPropertyChanged("CreatorID")
    End Set
    End Property

    Public Property ePackageId As Integer Implements Contracts.IDocument.ePackageId
    Get
        Return _ePackageId
    End Get
    Set(ByVal value As Integer)
        _ePackageId = value
            NotifyPropertyChanged("ePackageId")
    End Set
    End Property

    Public Property eRecorded As Nullable(Of Boolean) Implements Contracts.IDocument.eRecorded
    Get
        Return _eRecorded
    End Get
    Set(ByVal value As Nullable(Of Boolean))
        _eRecorded = value
            NotifyPropertyChanged("eRecorded")
    End Set
    End Property

    Public Property Id As Integer Implements Contracts.IDocument.Id
    Get
        Return _id
    End Get
    Set(ByVal value As Integer)
        _id = value
            NotifyPropertyChanged("Id")
    End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself, not a copy. When this class is the IDocument that
    ''' DocumentRecordingMerger receives, the list it gets here is the one the setter built.
    ''' </summary>
    Public Property Images As IEnumerable(Of Contracts.IDocumentImage) Implements Contracts.IDocument.Images
    Get
        Return _images
    End Get
    Set(ByVal value As IEnumerable(Of Contracts.IDocumentImage))
        ' ToList takes a snapshot of the sequence, so later changes to the caller's source do not
        ' show up here. Nothing stays Nothing and replaces the empty default list.
        _images = value?.ToList()
            NotifyPropertyChanged("Images")
    End Set
    End Property

    Public Property Instrument As Contracts.IDocumentInstrument Implements Contracts.IDocument.Instrument
    Get
        Return _instrument
    End Get
    Set(ByVal value As Contracts.IDocumentInstrument)
        _instrument = value
            NotifyPropertyChanged("Instrument")
    End Set
    End Property

    Public Property InstrumentID As Integer Implements Contracts.IDocument.InstrumentID
    Get
        Return _instrumentId
    End Get
    Set(ByVal value As Integer)
        _instrumentId = value
            NotifyPropertyChanged("InstrumentID")
    End Set
    End Property

    Public Property Number As String Implements Contracts.IDocument.Number
    Get
        Return _number
    End Get
    Set(ByVal value As String)
        _number = value
            NotifyPropertyChanged("Number")
    End Set
    End Property

    Public Property Pages As Nullable(Of Integer) Implements Contracts.IDocument.Pages
    Get
        Return _pages
    End Get
    Set(ByVal value As Nullable(Of Integer))
        _pages = value
            NotifyPropertyChanged("Pages")
    End Set
    End Property

    Public Property ReceiptNumber As String Implements Contracts.IDocument.ReceiptNumber
        Get
            Return _receiptNumber
        End Get
        Set(value As String)
            _receiptNumber = value
            NotifyPropertyChanged("ReceiptNumber")
        End Set
    End Property

    Public Property ReceiptId As Integer Implements Contracts.IDocument.ReceiptId
    Get
        Return _receiptId
    End Get
    Set(ByVal value As Integer)
        _receiptId = value
            NotifyPropertyChanged("ReceiptId")
    End Set
    End Property

    ''' <summary>
    ''' Both the stored value and each read pass through text: the date is written with
    ''' ToShortDateString plus a time string and parsed back with CDate under the current culture.
    ''' That drops fractions of a second in either mode.
    ''' </summary>
    Public Property RecordedDate As Nullable(Of Date) Implements Contracts.IDocument.RecordedDate
    Get
        If Not _recordedDate.HasValue Then
            Return Nothing
        End If
        ' A read formats the stored value by the current option and leaves the stored value as it
        ' was set, so switching the option back shows the seconds again.
        If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
            Return CDate(_recordedDate.Value.ToShortDateString & " " & _recordedDate.Value.ToLongTimeString)
        Else
            Return CDate(_recordedDate.Value.ToShortDateString & " " & _recordedDate.Value.ToShortTimeString)
        End If
    End Get
    Set(ByVal value As Nullable(Of Date))
        If Not value.HasValue Then
            _recordedDate = value
        Else
            ' The write applies the same rounding as the read. In a culture whose short time has
            ' no seconds, setting 3:45:27 PM while the option is not "yes" stores 3:45:00 PM.
            ' Those seconds cannot come back on a later read, even if the option is then switched
            ' to "yes".
            If Repository.Options.GetValueFromOptions("use_long_time_format") = "yes" Then
                Me._recordedDate = CDate(value.Value.ToShortDateString & " " & value.Value.ToLongTimeString)
            Else
                Me._recordedDate = CDate(value.Value.ToShortDateString & " " & value.Value.ToShortTimeString)
            End If
        End If
        NotifyPropertyChanged("RecordedDate")
    End Set
    End Property

    Public Property TransactionFees As IEnumerable(Of IFee) Implements Contracts.IDocument.TransactionFees
    Get
        Return _transactions
    End Get
    Set(ByVal value As IEnumerable(Of IFee))
        ' Same snapshot rule as Images; TotalAmount reads this list.
        _transactions = value?.ToList()
            NotifyPropertyChanged("TransactionFees")
    End Set
    End Property

    Public Property DocumentSequence As Integer Implements Contracts.IDocument.DocumentSequence
    Get
        Return _documentSequence
    End Get
    Set(ByVal value As Integer)
        _documentSequence = value
            NotifyPropertyChanged("DocumentSequence")
    End Set
    End Property

#End Region

#Region "Methods"
''' <summary>
''' Sums Amount over each fee in order, starting from 0. No fees gives 0, and fees of 10.50 and 4.25
''' give 14.75. Decimal addition keeps the cents exact, and the total is worked out on each call
''' rather than stored.
''' </summary>
Public Function TotalAmount() As Decimal Implements Contracts.IDocument.TotalAmount
    Dim amount As Decimal = 0
    For Each fee As IFee In TransactionFees
        amount += fee.Amount
    Next
    Return amount
End Function

#End Region

#Region "PropertyChanged"
Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
''' <summary>
''' The name passed must match the property's name exactly, since listeners use it to decide which
''' binding to refresh. With no handlers attached, RaiseEvent does nothing.
''' </summary>
Private Sub NotifyPropertyChanged(ByVal info As String)
    RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(info))
End Sub
#End Region

#Region "Private Members"
Private _consideration As Nullable(Of Decimal)
Private _mortgageAmount As Nullable(Of Decimal)
Private _createdByName As String = String.Empty
Private _createdById As Nullable(Of Integer)
Private _ePackageId As Integer = 0
Private _eRecorded As Nullable(Of Boolean)
Private _id As Integer = 0
Private _images As New List(Of IDocumentImage)
Private _instrument As IDocumentInstrument
Private _instrumentId As Integer = 0
Private _number As String = String.Empty
Private _pages As Nullable(Of Integer)
Private _receiptNumber As String = String.Empty
Private _receiptId As Integer = 0
Private _recordedDate As Nullable(Of Date)
Private _transactions As New List(Of IFee)
Private _documentSequence As Integer = 0
#End Region
End Class
End Namespace
