''' <summary>
''' Points to another recorded document by book, document number and page, all held as strings that
''' start empty.
''' </summary>
Public Class RelatedDocument
    Implements IRelatedDocument

    ''' <summary>
    ''' Strings keep references exactly as written, so a page like "0042" or a book like "12A" reads
    ''' back unchanged. Nothing checks that any of the three is filled in.
    ''' </summary>
    Private _relatedBook As String = String.Empty
    Private _relatedDocnumber As String = String.Empty
    Private _relatedPage As String = String.Empty

    Public Property RelatedBook As String Implements IRelatedDocument.RelatedBook
        Get
            Return _relatedBook
        End Get
        Set(ByVal value As String)
            _relatedBook = value
        End Set
    End Property

    Public Property RelatedDocNumber As String Implements IRelatedDocument.RelatedDocNumber
        Get
            Return _relatedDocnumber
        End Get
        Set(ByVal value As String)
            _relatedDocnumber = value
        End Set
    End Property

    Public Property RelatedPage As String Implements IRelatedDocument.RelatedPage
        Get
            Return _relatedPage
        End Get
        Set(ByVal value As String)
            _relatedPage = value
        End Set
    End Property
End Class
