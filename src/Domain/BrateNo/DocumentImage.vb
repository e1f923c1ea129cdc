' Describes one stored page image of a document: which document it belongs to, its page number and
' where its file sits. Each property write is announced through PropertyChanged under the
' property's name.
Imports System.Drawing
Imports ERecordingModule.Domain.Contracts
Imports ERecordingModule.Domain
Imports Utilities
Imports Utilities.Imaging
Imports ERecordingModule.TypeDefinition
Namespace Domain.BrateNo
Public Class DocumentImage
    Implements IDocumentImage, ComponentModel.INotifyPropertyChanged

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property DocumentId As Integer Implements Contracts.IDocumentImage.DocumentId
    Get
        Return _documentId
    End Get
    Set(ByVal value As Integer)
        _documentId = value
        NotifyPropertyChanged("DocumentId")
    End Set
    End Property

    Public Property FileName As String Implements Contracts.IDocumentImage.FileName
    Get
        Return _fileName
    End Get
    Set(ByVal value As String)
        _fileName = value
        NotifyPropertyChanged("FileName")
    End Set
    End Property

    ''' <summary>
    ''' When a document has more than one image, DocumentRecordingMerger orders its pages by this
    ''' number starting at 1. It skips any image numbered outside 1 to the highest page.
    ''' </summary>
    Public Property PageNumber As Integer Implements Contracts.IDocumentImage.PageNumber
    Get
        Return _pageNumber
    End Get
    Set(ByVal value As Integer)
        _pageNumber = value
        NotifyPropertyChanged("PageNumber")
    End Set
    End Property

    ''' <summary>
    ''' Paired with FileName to build the ImageFileHandler that reads this page when the merger
    ''' assembles a document's pages.
    ''' </summary>
    Public Property RelativePath As String Implements Contracts.IDocumentImage.RelativePath
    Get
        Return _relativePath
    End Get
    Set(ByVal value As String)
        _relativePath = value
        NotifyPropertyChanged("RelativePath")
    End Set
    End Property

#Region "Fields"
    Private _documentId As Integer = 0
    Private _fileName As String = String.Empty
    Private _pageNumber As Integer = 0
    Private _relativePath As String = String.Empty

#End Region

#Region "PropertyChanged"
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(info))
    End Sub
#End Region
End Class
End Namespace
