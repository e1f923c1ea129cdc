' Describes one file embedded in a package document, with its name, type, encoding, description
' and id, and owns the list of images it contains. PrimaryImage and SecondaryImages are filtered
' views over that single list by DocumentType. DocumentImages hands out the list itself, so items
' added through it show up in both views. Disposing the file disposes each contained image that is
' disposable.
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition

Namespace Common.Domain
    Public Class EmbeddedFile : Implements IEmbeddedFile, IDisposable
        Private _description As String
        Private _encodingType As String
        Private _fileName As String
        Private _fileType As String
        Private _id As String
        ''' <summary>
        ''' Shared by DocumentImages, the two filtered views and Dispose; replacing it through the
        ''' setter replaces it for all of them.
        ''' </summary>
        Private _embeddedDocuments As List(Of IEmbeddedDocument)
        Private _hasHelperImages As Boolean
        Private _documentSequence As Integer
        Private _disposedValue As Boolean

        Public Sub New()
            _description = String.Empty
            _encodingType = String.Empty
            _fileName = String.Empty
            _fileType = String.Empty
            _id = String.Empty
            _embeddedDocuments = New List(Of IEmbeddedDocument)
            _hasHelperImages = False
            ' DocumentSequence starts at -1 here, while the other numeric fields of these domain
            ' objects start at 0.
            _documentSequence = -1
        End Sub

        ''' <summary>
        ''' Returns the first Primary entry in list order; any later Primary entries are never
        ''' returned.
        ''' </summary>
        Public ReadOnly Property PrimaryImage As IEmbeddedDocument Implements IEmbeddedFile.PrimaryImage
            Get
                If _embeddedDocuments.Count > 0 Then
                    Dim index As Integer = _embeddedDocuments.FindIndex(Function(img As IEmbeddedDocument) img.DocumentType = EmbeddedDocumentType.Primary)

                    If index > -1 Then Return _embeddedDocuments(index)
                End If
                ' Reached both for an empty list and for a list with no Primary entry, so callers
                ' that may lack a primary must catch IndexOutOfRangeException or inspect
                ' DocumentImages first.
                Throw New IndexOutOfRangeException("The embedded images do not contain a object with DocumentType of Primary.")
            End Get
        End Property

        ''' <summary>
        ''' FindAll builds a new list, so callers can change the result without touching the file's
        ''' own list; with no secondaries, a fresh empty list is returned rather than Nothing.
        ''' </summary>
        Public ReadOnly Property SecondaryImages As IEnumerable(Of IEmbeddedDocument) Implements IEmbeddedFile.SecondaryImages
            Get
                If _embeddedDocuments.Count > 0 Then
                    Dim embeddedDocuments As List(Of IEmbeddedDocument) = _
                        _embeddedDocuments.FindAll(Function(img As IEmbeddedDocument) img.DocumentType = EmbeddedDocumentType.Secondary)

                    If embeddedDocuments.Count > 0 Then Return embeddedDocuments

                End If

                Return New List(Of IEmbeddedDocument)
            End Get
        End Property

        Public Property Description As String Implements IEmbeddedFile.Description
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value
            End Set
        End Property

        Public Property EncodingType As String Implements IEmbeddedFile.EncodingType
            Get
                Return _encodingType
            End Get
            Set(value As String)
                _encodingType = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the backing list, not a copy, so callers that iterate or edit it work on the
        ''' same items that PrimaryImage and Dispose see.
        ''' </summary>
        Public Property DocumentImages As List(Of IEmbeddedDocument) Implements IEmbeddedFile.DocumentImages
            Get
                Return _embeddedDocuments
            End Get
            Set(value As List(Of IEmbeddedDocument))
                _embeddedDocuments = value
            End Set
        End Property

        Public Property FileName As String Implements IEmbeddedFile.FileName
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
            End Set
        End Property

        Public Property FileType As String Implements IEmbeddedFile.FileType
            Get
                Return _fileType
            End Get
            Set(value As String)
                _fileType = value
            End Set
        End Property

        Public Property Id As String Implements IEmbeddedFile.Id
            Get
                Return _id
            End Get
            Set(value As String)
                _id = value
            End Set
        End Property
        Public Property HasHelperImages As Boolean Implements IEmbeddedFile.HasHelperImages
            Get
                Return _hasHelperImages
            End Get
            Set(value As Boolean)
                _hasHelperImages = value
            End Set
        End Property

        Public Property DocumentSequence As Integer Implements IEmbeddedFile.DocumentSequence
            Get
                Return _documentSequence
            End Get
            Set(value As Integer)
                _documentSequence = value
            End Set
        End Property

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only the first call does work; the flag is set even when disposing is False, so a
            ' later Dispose(True) would then skip the children.
            If Not Me._disposedValue Then
                If disposing Then
                    ' Each item is tested because the list is typed by interface: EmbeddedDocument
                    ' is disposable, but other implementations need not be. The list itself is
                    ' kept, so PrimaryImage still returns the disposed items afterwards.
                    For Each im As IEmbeddedDocument In _embeddedDocuments
                        If TypeOf im Is IDisposable Then
                            Dim d As IDisposable = DirectCast(im, IDisposable)
                            d.Dispose()
                        End If
                    Next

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
    End Class


End Namespace
