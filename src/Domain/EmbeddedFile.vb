' Groups the images of one embedded file with its description, encoding, file name, file type and
' id. DocumentImages holds every image. PrimaryImage and SecondaryImages select from it by
' DocumentType; the first throws when no primary exists, and the second returns an empty list
' instead. Dispose passes disposal to each image that implements IDisposable, which is how
' disposing an ERecordDocument reaches its images.
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Public Class EmbeddedFile
        Implements ERecordingModule.Domain.IEmbeddedFile, IDisposable

#Region "Fields"
        Private _description As String = String.Empty
        Private _encodingType As String = String.Empty
        Private _fileName As String = String.Empty
        Private _fileType As String = String.Empty
        Private _id As String = String.Empty
        ''' <summary>
        ''' Starts empty; the DocumentImages setter can replace it, and if it is set to Nothing,
        ''' PrimaryImage, SecondaryImages and Dispose throw NullReferenceException when they read
        ''' Count or iterate.
        ''' </summary>
        Private _embeddedDocuments As List(Of IEmbeddedDocument) = New List(Of IEmbeddedDocument)
        Private _hasHelperImages As Boolean = False
        ''' <summary>
        ''' Starts at -1 rather than 0 until a sequence is assigned.
        ''' </summary>
        Private _documentSequence As Integer = -1
#End Region

        ''' <summary>
        ''' Get the primary image in the collection
        ''' </summary>
        Public ReadOnly Property PrimaryImage() As Domain.IEmbeddedDocument Implements Domain.IEmbeddedFile.PrimaryImage
            Get
                ' Example: images typed Secondary, Primary, Primary give index 1, so the first
                ' Primary is returned and the later one is ignored.
                If Me._embeddedDocuments.Count > 0 Then
                    Dim index As Integer = Me._embeddedDocuments.FindIndex(Function(img) img.DocumentType = EmbeddedDocumentType.Primary)
                    If index > -1 Then
                        Return Me._embeddedDocuments.Item(index)

                    End If
                End If

                ' Reached for an empty list or one without a Primary; callers that may lack a
                ' primary must check DocumentImages first or catch this exception.
                Throw New IndexOutOfRangeException("The embedded images do not contain a object with DocumentType of Primary.")

            End Get
        End Property

        Public ReadOnly Property SecondaryImages() As System.Collections.Generic.IEnumerable(Of Domain.IEmbeddedDocument) Implements Domain.IEmbeddedFile.SecondaryImages
            Get
                If Me._embeddedDocuments.Count > 0 Then
                    ' FindAll builds a new list, so adding to or removing from the result leaves
                    ' DocumentImages unchanged.
                    Dim foundImages = Me._embeddedDocuments.FindAll(Function(img) img.DocumentType = EmbeddedDocumentType.Secondary)
                    If foundImages.Count > 0 Then
                        Return foundImages
                    End If
                End If

                ' A new empty list, never Nothing, so callers can iterate the result without a
                ' check.
                Return New List(Of IEmbeddedDocument)

            End Get
        End Property

#Region "Properties"
        Public Property Description() As String Implements Domain.IEmbeddedFile.Description
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value
            End Set
        End Property

        Public Property EncodingType() As String Implements Domain.IEmbeddedFile.EncodingType
            Get
                Return _encodingType
            End Get
            Set(value As String)
                _encodingType = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list; adding images through it is how they become visible to
        ''' PrimaryImage and SecondaryImages.
        ''' </summary>
        Public Property DocumentImages() As System.Collections.Generic.List(Of Domain.IEmbeddedDocument) Implements Domain.IEmbeddedFile.DocumentImages
            Get
                Return Me._embeddedDocuments
            End Get
            Set(value As System.Collections.Generic.List(Of Domain.IEmbeddedDocument))
                Me._embeddedDocuments = value
            End Set
        End Property

        Public Property FileName() As String Implements Domain.IEmbeddedFile.FileName
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
            End Set
        End Property

        Public Property FileType() As String Implements Domain.IEmbeddedFile.FileType
            Get
                Return _fileType
            End Get
            Set(value As String)
                _fileType = value
            End Set
        End Property

        Public Property Id() As String Implements Domain.IEmbeddedFile.Id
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

#End Region

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    For Each img In Me._embeddedDocuments
                        If TypeOf img Is IDisposable Then
                            DirectCast(img, IDisposable).Dispose()
                        End If
                    Next
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class

End Namespace
