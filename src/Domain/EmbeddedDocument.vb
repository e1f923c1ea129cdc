' Holds one image of an embedded file: its instrument code and name, whether it is recordable,
' whether it is primary or secondary, its sequence and package id, and the image bytes. Most
' setters raise PropertyChanged with the property's name, so bound views refresh. The bytes are
' loaded on the first read of Image. They come first from the repository given to the constructor
' and then from EncodedFile, and are kept once found. Dispose drops the encoded string, the bytes
' and the repository reference.
Imports System.ComponentModel
Imports ERecordingModule.TypeDefinition
Imports Utilities.Extensions

Namespace Domain

    Public Class EmbeddedDocument
        Implements ERecordingModule.Domain.IEmbeddedDocument, IDisposable, INotifyPropertyChanged


#Region "Fields"
        Private _encodedFile As String = String.Empty
        Private _instrumentCode As String = String.Empty
        Private _instrumentName As String = String.Empty
        Private _nonRecordable As Boolean
        Private _documentType As ERecordingModule.TypeDefinition.EmbeddedDocumentType
        Private disposedValue As Boolean ' To detect redundant calls

        Private _image As Byte() = Nothing
        Private _documentSequence As Integer = 0
        Private _ePackageId As Integer = 0
        Private _id As Integer = 0
        ''' <summary>
        ''' Set only by the repository constructor; with the parameterless constructor it stays
        ''' Nothing, and Image can then come only from EncodedFile or the setter.
        ''' </summary>
        Private _repository As Utilities.Contracts.IRepository(Of Byte())

        Private _packageAnnotationsLoaded As Boolean = False

#End Region

#Region "Properties"

        Public Property EncodedFile() As String Implements IEmbeddedDocument.EncodedFile
            Get
                Return _encodedFile
            End Get
            Set(value As String)
                _encodedFile = value
                NotifyPropertyChanged("EncodedFile")
            End Set
        End Property

        Public Property InstrumentCode() As String Implements IEmbeddedDocument.InstrumentCode
            Get
                Return _instrumentCode
            End Get
            Set(value As String)
                _instrumentCode = value
                NotifyPropertyChanged("InstrumentCode")
            End Set
        End Property

        Public Property InstrumentName() As String Implements IEmbeddedDocument.InstrumentName
            Get
                Return _instrumentName
            End Get
            Set(value As String)
                _instrumentName = value
                NotifyPropertyChanged("InstrumentName")
            End Set
        End Property

        Public Property NonRecordable() As Boolean Implements IEmbeddedDocument.NonRecordable
            Get
                Return _nonRecordable
            End Get
            Set(value As Boolean)
                _nonRecordable = value
                NotifyPropertyChanged("NonRecordable")
            End Set
        End Property

        Public Property DocumentType() As EmbeddedDocumentType Implements IEmbeddedDocument.DocumentType
            Get
                Return _documentType
            End Get
            Set(value As EmbeddedDocumentType)
                _documentType = value
                NotifyPropertyChanged("DocumentType")
            End Set
        End Property


        ''' <summary>
        ''' Tries the repository by Id first and the encoded string second, and caches the first
        ''' result that is not Nothing. Later changes to Id or EncodedFile therefore do not reload
        ''' it. If both give nothing, Nothing is returned and the lookup runs again on the next
        ''' read. Id should be set before the first read so the repository lookup uses the intended
        ''' record.
        ''' </summary>
        Public Property Image() As Byte() Implements IEmbeddedDocument.Image
            Get
                If _image Is Nothing AndAlso _repository IsNot Nothing Then
                    _image = _repository.FindBy(Id)
                End If

                ' IsNullOrEmpty treats Nothing and the empty string alike, so a disposed object,
                ' whose string is Nothing, skips this step.
                If _image Is Nothing AndAlso Not String.IsNullOrEmpty(_encodedFile) Then
                    _image = _encodedFile.AsArray()
                End If

                Return _image


            End Get
            Set(value As Byte())
                ' Assigning Nothing clears the cache, so the next read loads again from the
                ' repository or the encoded string.
                _image = value
                NotifyPropertyChanged("Image")
            End Set
        End Property

        Public Property DocumentSequence() As Integer Implements IEmbeddedDocument.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
                NotifyPropertyChanged("DocumentSequence")
            End Set
        End Property

        Public Property ePackageId() As Integer Implements ERecordingModule.Domain.IEmbeddedDocument.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
                NotifyPropertyChanged("ePackageId")
            End Set
        End Property


        Public Property Id() As Integer Implements Domain.IEmbeddedDocument.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
                NotifyPropertyChanged("Id")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other setters, this one raises no PropertyChanged.
        ''' </summary>
        Public Property PackageAnnotationsLoaded As Boolean Implements IEmbeddedDocument.PackageAnnotationsLoaded
            Get
                Return _packageAnnotationsLoaded
            End Get
            Set(value As Boolean)
                _packageAnnotationsLoaded = value
            End Set
        End Property


#End Region


#Region "Constructors"
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Rejects Nothing with NullReferenceException before storing it, so an instance built this
        ''' way starts with a repository to load Image from.
        ''' </summary>
        Public Sub New(ByVal repository As Utilities.Contracts.IRepository(Of Byte()))
            If repository Is Nothing Then
                Throw New System.NullReferenceException("The repository object must have a value to instantiate a EmbededDocument.")
            End If
            _repository = repository
        End Sub

#End Region

#Region "IDisposable Support"


        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    _encodedFile = Nothing
                    _image = Nothing
                    _repository = Nothing
                End If

            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "INotifyPropertyChanged Implementation"
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raising with no subscribers does nothing; the name passed must match the property's name
        ''' for bindings to react to it.
        ''' </summary>
        Private Sub NotifyPropertyChanged(info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub
#End Region

    End Class
End Namespace
