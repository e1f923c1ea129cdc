' Identifies a document this one refers to by book, page and document number, each defaulting to
' an empty string, and holds the stamps to place for it in a list that starts empty rather than
' Nothing.
Namespace Common.Domain

    Public Class RelatedDocument
        Implements ERecordingModule.Common.Interfaces.IRelatedDocument

#Region " Properties "

        ''' <summary>
        ''' Represents the related Book number.
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        Public Property RelatedBook As String = String.Empty Implements Interfaces.IRelatedDocument.RelatedBook
        Public Property RelatedDocNumber As String = String.Empty Implements Interfaces.IRelatedDocument.RelatedDocNumber
        Public Property RelatedPage As String = String.Empty Implements Interfaces.IRelatedDocument.RelatedPage
        Public Property RelatedStamps As New List(Of Interfaces.IRelatedStamp) Implements Interfaces.IRelatedDocument.RelatedStamps

#End Region

    End Class

End Namespace
