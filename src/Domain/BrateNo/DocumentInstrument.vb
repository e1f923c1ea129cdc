' Carries a document's instrument reference as Book, Page and VolCert text, plus the id of the
' owning document. Each write is announced through PropertyChanged under the property's name.
Imports Utilities
Imports ERecordingModule.Domain
Imports ERecordingModule.Domain.Contracts
Namespace Domain.BrateNo
Public Class DocumentInstrument
    Implements IDocumentInstrument, ComponentModel.INotifyPropertyChanged

    Public Property Book As String Implements Contracts.IDocumentInstrument.Book
    Get
        Return _book
    End Get
    Set(ByVal value As String)
        _book = value
        NotifyPropertyChanged("Book")
    End Set
    End Property

    ''' <summary>
    ''' Keeping this in step with Document.Id is left to callers; setting one does not update the
    ''' other.
    ''' </summary>
    Public Property DocumentId As Integer Implements Contracts.IDocumentInstrument.DocumentId
    Get
        Return _documentId
    End Get
    Set(ByVal value As Integer)
        _documentId = value
        NotifyPropertyChanged("DocumentId")
    End Set
    End Property

    ''' <summary>
    ''' Page is kept as text, like Book and VolCert, so values are stored as given with no numeric
    ''' check. An unset value reads as an empty string rather than Nothing.
    ''' </summary>
    Public Property Page As String Implements Contracts.IDocumentInstrument.Page
    Get
        Return _page
    End Get
    Set(ByVal value As String)
        _page = value
        NotifyPropertyChanged("Page")
    End Set
    End Property

    Public Property VolCert As String Implements Contracts.IDocumentInstrument.VolCert
    Get
        Return _volCert
    End Get
    Set(ByVal value As String)
        _volCert = value
        NotifyPropertyChanged("VolCert")
    End Set
    End Property

#Region "Messages"
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(info))
    End Sub
#End Region

#Region "Fields"
    Private _book As String = String.Empty
    Private _page As String = String.Empty
    Private _documentId As Integer = 0
    Private _volCert As String = String.Empty
#End Region

End Class
End Namespace
