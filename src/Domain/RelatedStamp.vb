' Describes one stamp's position, size, page and document on a related document, and builds a
' short text label from its document sequence and stamp type. The label adds one to the sequence
' when no lowest sequence has been set, and the StampType getter renames two stamp types when they
' are read.
Imports ERecordingModule.Domain

Namespace Domain
  Public Class RelatedStamp
    Implements IRelatedStamp

    Private _documentSequence As Integer
    ''' <summary>
    ''' Position and size are plain doubles, with no unit or range enforced here.
    ''' </summary>
    Private _left As Double
    Private _top As Double
    Private _pageNumber As Integer
    Private _stampType As String
    Private _height As Double
    Private _width As Double
    ''' <summary>
    ''' Zero means no lowest sequence was supplied, and TempText then adds one to DocumentSequence.
    ''' </summary>
    Private _lowestSequence As Integer = 0
    Public Property IsUserAdded() As Boolean Implements IRelatedStamp.IsUserAdded
    Property DocumentSequence() As Integer Implements IRelatedStamp.DocumentSequence
      Get
        Return _documentSequence
      End Get
      Set(ByVal value As Integer)
        _documentSequence = value
      End Set
    End Property

    Property Left() As Double Implements IRelatedStamp.Left
      Get
        Return _left
      End Get
      Set(ByVal value As Double)
        _left = value
      End Set
    End Property

    Property PageNumber() As Integer Implements IRelatedStamp.PageNumber
      Get
        Return _pageNumber
      End Get
      Set(ByVal value As Integer)
        _pageNumber = value
      End Set
    End Property

    Property StampType() As String Implements IRelatedStamp.StampType
      Get
        ' On read, Instrument becomes DocNum and Volume becomes Book. Any other value, including
        ' Nothing, is returned unchanged.
        Select Case _stampType
          Case "Instrument"
            Return "DocNum"
          Case "Volume"
            Return "Book"
          Case Else
            Return _stampType
        End Select
      End Get
      Set(ByVal value As String)
        Select Case value
          Case "Instrument"
            _stampType = "DocNum"
          Case "Volume"
            _stampType = "Book"
          Case Else
            _stampType = value
        End Select
        _stampType = value
      End Set
    End Property

    Property Top() As Double Implements IRelatedStamp.Top
      Get
        Return _top
      End Get
      Set(ByVal value As Double)
        _top = value
      End Set
    End Property

    Property Height() As Double Implements IRelatedStamp.Height
      Get
        Return _height
      End Get
      Set(ByVal value As Double)
        _height = value
      End Set
    End Property

    Property Width() As Double Implements IRelatedStamp.Width
      Get
        Return _width
      End Get
      Set(ByVal value As Double)
        _width = value
      End Set
    End Property

    ''' <summary>
    ''' Figure out what the lowest document sequence is so we know what value to
    ''' subtract when indexing href values.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LowestSequece() As Integer Implements IRelatedStamp.LowestSequece
      Get
        Return _lowestSequence
      End Get
      Set(value As Integer)
        _lowestSequence = value
      End Set
    End Property

    Public ReadOnly Property TempText As String Implements IRelatedStamp.TempText
      Get
        ' In VB, + binds tighter than &, so the sequence and its offset are added before the text
        ' is joined. DocumentSequence 3 with LowestSequece 0 and a stored type of Volume gives
        ' D4:Book, while LowestSequece 5 gives D3:Book.
        Return "D" & DocumentSequence + If(LowestSequece = 0, 1, 0) & ":" & StampType
      End Get
    End Property
  End Class
End Namespace
