' Holds the book, page and document number that identify a related recorded document, together
' with the stamps placed for it. All members are plain get/set over private fields.
Imports ERecordingModule.Domain

Namespace Domain
  Public Class RelatedDocument
    Implements IRelatedDocument

    ''' <summary>
    ''' Strings start empty and the stamp list already exists, so a new instance can be read, or
    ''' have stamps added, without null checks.
    ''' </summary>
    Private _relatedBook As String = String.Empty
    Private _relatedDocnumber As String = String.Empty
    Private _relatedPage As String = String.Empty
    Private _relatedStamps As List(Of IRelatedStamp) = New List(Of IRelatedStamp)

#Region "IRelatedDocument Members"

    Property RelatedBook() As String Implements IRelatedDocument.RelatedBook
      Get
        Return _relatedBook
      End Get
      Set(ByVal value As String)
        _relatedBook = value
      End Set
    End Property

    Property RelatedDocNumber() As String Implements IRelatedDocument.RelatedDocNumber
      Get
        Return _relatedDocnumber
      End Get
      Set(ByVal value As String)
        _relatedDocnumber = value
      End Set
    End Property

    Property RelatedPage() As String Implements IRelatedDocument.RelatedPage
      Get
        Return _relatedPage
      End Get
      Set(ByVal value As String)
        _relatedPage = value
      End Set
    End Property

    Property RelatedStamps() As System.Collections.Generic.List(Of ERecordingModule.Domain.IRelatedStamp) Implements ERecordingModule.Domain.IRelatedDocument.RelatedStamps
      Get
        Return _relatedStamps
      End Get
      Set(ByVal value As System.Collections.Generic.List(Of ERecordingModule.Domain.IRelatedStamp))
        ' Replaces the list reference outright, so assigning Nothing here makes RelatedStamps
        ' return Nothing.
        _relatedStamps = value
      End Set
    End Property

#End Region
  End Class
End Namespace
