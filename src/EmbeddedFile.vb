''' <summary>
''' Describes one file attached to a document: its description, encoding type, name, file type, id
''' and content. The content is held as Object, so its stored form depends on what the caller
''' assigns, and readers must cast it to the type they expect.
''' </summary>
Public Class EmbeddedFile
    Implements IEmbeddedFile

    Private _description As String = String.Empty
    ''' <summary>
    ''' Encoding type is free text and is never checked against the content, so callers must keep
    ''' the two consistent.
    ''' </summary>
    Private _encodingType As String = String.Empty
    Private _fileName As String = String.Empty
    Private _fileType As String = String.Empty
    Private _id As Integer = 0
    ''' <summary>
    ''' Has no initializer, so File is Nothing until content is assigned, whereas the string fields
    ''' start empty.
    ''' </summary>
    Private _file As Object

    Public Property Description As String Implements IEmbeddedFile.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property EncodingType As String Implements IEmbeddedFile.EncodingType
        Get
            Return _encodingType
        End Get
        Set(value As String)
            Me._encodingType = value
        End Set
    End Property

    Public Property File As Object Implements IEmbeddedFile.File
        Get
            Return _file
        End Get
        Set(value As Object)
            _file = value
        End Set
    End Property


    Public Property FileName As String Implements IEmbeddedFile.FileName
        Get
            Return _fileName
        End Get
        Set(ByVal value As String)
            _fileName = value
        End Set
    End Property

    Public Property FileType As String Implements IEmbeddedFile.FileType
        Get
            Return _fileType
        End Get
        Set(ByVal value As String)
            _fileType = value
        End Set
    End Property

    Public Property Id As Integer Implements IEmbeddedFile.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property
End Class
