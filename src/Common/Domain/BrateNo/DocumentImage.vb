' Holds one page image of a document: the owning document's id, the page number, and the file name
' and relative path that locate the image file. Every setter stores the value and then raises
' PropertyChanged with the property's name, even when the value is unchanged.
' DocumentRecordingMerger walks these records by PageNumber and opens each file from RelativePath
' and FileName.
Imports ERecordingModule.Common.Interfaces.BrateNo
Imports System.ComponentModel

Namespace Common.Domain.BrateNo

    Public Class DocumentImage : Implements IDocumentImage, INotifyPropertyChanged
        Private _documentId As Integer
        Private _fileName As String
        Private _pageNumber As Integer
        Private _relativePath As String

        ''' <summary>
        ''' Ids and page start at 0 and strings start empty rather than Nothing, so FileName and
        ''' RelativePath can be read without a null check until a caller assigns Nothing.
        ''' </summary>
        Public Sub New()
            _documentId = 0
            _fileName = String.Empty
            _pageNumber = 0
            _relativePath = String.Empty
        End Sub

        Property DocumentId As Integer Implements IDocumentImage.DocumentId
            Get
                Return _documentId
            End Get
            Set(value As Integer)
                _documentId = value
                _NotifyPropertyChanged("DocumentId")
            End Set
        End Property

        Property FileName As String Implements IDocumentImage.FileName
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
                _NotifyPropertyChanged("FileName")
            End Set
        End Property

        Property PageNumber As Integer Implements IDocumentImage.PageNumber
            Get
                Return _pageNumber
            End Get
            Set(value As Integer)
                _pageNumber = value
                _NotifyPropertyChanged("PageNumber")
            End Set
        End Property

        Property RelativePath As String Implements IDocumentImage.RelativePath
            Get
                Return _relativePath
            End Get
            Set(value As String)
                _relativePath = value
                _NotifyPropertyChanged("RelativePath")
            End Set
        End Property

        ''' <summary>
        ''' Sender is Me and the argument is the literal property name, which must match the
        ''' property exactly for a binding to refresh it.
        ''' </summary>
        Private Sub _NotifyPropertyChanged(ByVal info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    End Class

End Namespace
