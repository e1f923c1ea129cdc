' Carries the Book, Page, VolCert and DocumentId of a recorded instrument as a data object that
' reports its changes. Each setter assigns the field first and then raises PropertyChanged named
' after the property, so a handler that reads the property sees the new value; no setter compares
' against the old value.
Imports ERecordingModule.Common.Interfaces.BrateNo
Imports System.ComponentModel

Namespace Common.Domain.BrateNo

    Public Class DocumentInstrument : Implements IDocumentInstrument, INotifyPropertyChanged
        Private _book As String
        Private _page As String
        Private _documentId As Integer
        Private _volCert As String

        ''' <summary>
        ''' Book, Page and VolCert are strings and start empty, not Nothing; DocumentId starts at 0,
        ''' which the code here gives no special meaning.
        ''' </summary>
        Public Sub New()
            _book = String.Empty
            _page = String.Empty
            _documentId = 0
            _volCert = String.Empty
        End Sub

        Property Book As String Implements IDocumentInstrument.Book
            Get
                Return _book
            End Get
            Set(value As String)
                _book = value
                _NotifyPropertyChanged("Book")
            End Set
        End Property


        Property DocumentId As Integer Implements IDocumentInstrument.DocumentId
            Get
                Return _documentId
            End Get
            Set(value As Integer)
                _documentId = value
                _NotifyPropertyChanged("DocumentId")
            End Set
        End Property

        Public Property Page As String Implements IDocumentInstrument.Page
            Get
                Return _page
            End Get
            Set(value As String)
                _page = value
                _NotifyPropertyChanged("Page")
            End Set
        End Property

        Property VolCert As String Implements IDocumentInstrument.VolCert
            Get
                Return _volCert
            End Get
            Set(value As String)
                _volCert = value
                _NotifyPropertyChanged("VolCert")
            End Set
        End Property


        ''' <summary>
        ''' With no subscribers RaiseEvent does nothing, so the setters also work on instances that
        ''' nothing is bound to.
        ''' </summary>
        Private Sub _NotifyPropertyChanged(ByVal info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    End Class

End Namespace
