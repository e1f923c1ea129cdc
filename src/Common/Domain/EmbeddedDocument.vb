' Represents one image inside an embedded file: its type, instrument code and name, sequence,
' package id, and the image as bytes or as an encoded string. The Image getter loads bytes on
' demand, first from an injected byte repository keyed by Id, then from EncodedFile, and caches
' whichever it gets. Most setters raise PropertyChanged. Dispose drops the payloads and the
' repository reference so the bytes can be collected.
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition
Imports Utilities.Contracts
Imports System.ComponentModel
Imports Utilities.Extensions

Namespace Common.Domain
    Public Class EmbeddedDocument : Implements IEmbeddedDocument, IDisposable, INotifyPropertyChanged
        Private _encodedFile As String
        Private _instrumentCode As String
        Private _instrumentName As String
        Private _nonRecordable As Boolean
        Private _documentType As EmbeddedDocumentType
        Private _disposedValue As Boolean
        Private _image As Byte()
        Private _documentSequence As Integer
        Private _ePackageId As Integer
        Private _id As Integer
        ''' <summary>
        ''' Set only by the repository constructor; while it is Nothing, Image never queries a
        ''' store.
        ''' </summary>
        Private _repository As IRepository(Of Byte())
        Private _packageAnnotationsLoaded As Boolean

        Public Property EncodedFile As String Implements IEmbeddedDocument.EncodedFile
            Get
                Return _encodedFile
            End Get
            Set(value As String)
                _encodedFile = value
                _NotifyPropertyChanged("EncodedFile")
            End Set
        End Property
        Public Property InstrumentCode As String Implements IEmbeddedDocument.InstrumentCode
            Get
                Return _instrumentCode
            End Get
            Set(value As String)
                _instrumentCode = value
                _NotifyPropertyChanged("InstrumentCode")
            End Set
        End Property
        Public Property InstrumentName As String Implements IEmbeddedDocument.InstrumentName
            Get
                Return _instrumentName
            End Get
            Set(value As String)
                _instrumentName = value
                _NotifyPropertyChanged("InstrumentName")
            End Set
        End Property
        Public Property NonRecordable As Boolean Implements IEmbeddedDocument.NonRecordable
            Get
                Return _nonRecordable
            End Get
            Set(value As Boolean)
                _nonRecordable = value
                _NotifyPropertyChanged("NonRecordable")
            End Set
        End Property
        Public Property DocumentType As EmbeddedDocumentType Implements IEmbeddedDocument.DocumentType
            Get
                Return _documentType
            End Get
            Set(value As EmbeddedDocumentType)
                _documentType = value
                _NotifyPropertyChanged("DocumentType")
            End Set
        End Property
        ''' <summary>
        ''' The first non-Nothing result is cached in _image, so later changes to EncodedFile or Id
        ''' are not reflected until Image is set again; loading raises no PropertyChanged.
        ''' </summary>
        Public Property Image As Byte() Implements IEmbeddedDocument.Image
            Get
                ' The repository is asked first, with the current Id, and EncodedFile is used only
                ' when that lookup returns Nothing.
                If _image Is Nothing AndAlso _repository IsNot Nothing Then
                    _image = _repository.FindBy(Id)
                End If

                ' For example, with no repository and EncodedFile set, the first read converts the
                ' string through AsArray and stores it; with an empty EncodedFile, Image returns
                ' Nothing.
                If _image Is Nothing AndAlso Not String.IsNullOrEmpty(_encodedFile) Then
                    _image = _encodedFile.AsArray
                End If

                Return _image
            End Get
            Set(value As Byte())
                _image = value
                _NotifyPropertyChanged("Image")
            End Set
        End Property
        Public Property DocumentSequence As Integer Implements IEmbeddedDocument.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
                _NotifyPropertyChanged("DocumentSequence")
            End Set
        End Property
        Public Property ePackageId As Integer Implements IEmbeddedDocument.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
                _NotifyPropertyChanged("ePackageId")
            End Set
        End Property
        Public Property Id As Integer Implements IEmbeddedDocument.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
                _NotifyPropertyChanged("Id")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other properties, setting this raises no PropertyChanged, so bound listeners
        ''' do not see the change.
        ''' </summary>
        Public Property PackageAnnotationsLoaded As Boolean Implements IEmbeddedDocument.PackageAnnotationsLoaded
            Get
                Return _packageAnnotationsLoaded
            End Get
            Set(value As Boolean)
                _packageAnnotationsLoaded = value
            End Set
        End Property

        ''' <summary>
        ''' Strings start empty so reads need no null guard; with no repository, Image can come only
        ''' from its setter or from EncodedFile.
        ''' </summary>
        Public Sub New()
            _encodedFile = String.Empty
            _instrumentCode = String.Empty
            _instrumentName = String.Empty
            _image = Nothing
            _documentSequence = 0
            _ePackageId = 0
            _id = 0
            _packageAnnotationsLoaded = False
        End Sub

        Public Sub New(ByVal repository As Utilities.Contracts.IRepository(Of Byte()))
            _encodedFile = String.Empty
            _instrumentCode = String.Empty
            _instrumentName = String.Empty
            _image = Nothing
            _documentSequence = 0
            _ePackageId = 0
            _id = 0
            _packageAnnotationsLoaded = False
            ' Nothing is rejected after the fields are reset, so a repository-backed instance is
            ' never created without its store.
            If repository Is Nothing Then Throw New NullReferenceException("The repository object must have a value to instantiate a EmbededDocument.")

            _repository = repository

        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only the first call clears fields, and _disposedValue then makes repeat calls do
            ' nothing. After disposal Image returns Nothing, since the cache, EncodedFile and the
            ' repository are all cleared.
            If Not Me._disposedValue Then
                If disposing Then
                    _encodedFile = Nothing
                    _image = Nothing
                    _repository = Nothing
                End If

            End If
            Me._disposedValue = True
        End Sub

#Region "IDisposable Support"
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


        ''' <summary>
        ''' The argument is the literal property name, which must match the property for a binding
        ''' to refresh it.
        ''' </summary>
        Private Sub _NotifyPropertyChanged(ByVal info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    End Class
End Namespace
