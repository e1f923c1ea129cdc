' Fills in the encoded primary image of each document in an outgoing package, changing the package
' in place. Merge loads the package's stored documents, creates endorsements from them, then walks
' each package document's embedded images. For each primary image, ImageRetrievelFactory picks a
' converter. It uses a stored package image with the same sequence if one exists, and otherwise
' the page files of the matching stored document. The converter's output is then encoded with
' ImageBase64Encoder.
Imports ERecordingModule.Domain.Contracts
Imports ERecordingModule.TypeDefinition
Imports Utilities.Contracts
Imports Utilities.Imaging
Namespace Domain.BrateNo
Public Class DocumentRecordingMerger

    Public Sub New()

    End Sub

    Public Sub Merge(ByVal package As IRequestPackage)
        Dim documents As List(Of Contracts.IDocument) = Repository.Documents.GetPackageDocuments(package.ePackageId)
        Repository.Endorsements.CreateEndorsementsForPackage(package, documents)
        For Each erecDoc As IERecordDocument In package.Package.Documents
            ' Matched on sequence. This is Nothing when no document has that sequence, and then
            ' only a stored package image can supply the pages; without one the document is skipped.
            Dim mergingDoc As IDocument = documents.Find(Function(d) d.DocumentSequence = erecDoc.Sequence)
            For Each embeddedDoc As IEmbeddedDocument In erecDoc.EmbeddedFile.DocumentImages
                ' Only primary images are rebuilt; other embedded types keep their existing
                ' EncodedFile.
                If embeddedDoc.DocumentType = EmbeddedDocumentType.Primary Then
                    Dim imageConverter As ITiffConverter = ImageRetrievelFactory(embeddedDoc, mergingDoc)
                    ' When the converter reports nothing valid to convert, EncodedFile is left as
                    ' it was rather than cleared.
                    If imageConverter.HasValidFilesToConvert Then
                        Dim encoder As New ImageBase64Encoder
                        embeddedDoc.EncodedFile = encoder.Encode(imageConverter.Convert)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Loaded on first use from the package of the first image asked for, then kept for the life of
    ''' this merger. An empty result is kept as well, so the lookup is not repeated.
    ''' </summary>
    Private _embeddedImages As List(Of IEmbeddedDocument)
    Private Function ImageRetrievelFactory(ByVal embeddedImage As IEmbeddedDocument, ByVal document As IDocument) As ITiffConverter
        If _embeddedImages Is Nothing Then
            _embeddedImages = Repository.Images.RetrievePackageImages(embeddedImage.ePackageId)
        End If
        If _embeddedImages.Count > 0 Then
            Dim storedImage As IEmbeddedDocument = _embeddedImages.Find(Function(img) img.DocumentSequence = embeddedImage.DocumentSequence AndAlso
                                     img.DocumentType = EmbeddedDocumentType.Primary)
            If Not storedImage Is Nothing Then
                Return New BinaryTiffConverter(storedImage.Image)
            End If
        End If
        Return createBrateNoImageConverter(If(document Is Nothing, New List(Of IDocumentImage), document.Images))
    End Function

    Private Function createBrateNoImageConverter(ByVal images As List(Of IDocumentImage)) As ITiffConverter
        Dim converter As New MultiPageTiffConverter
        ' With several images, pages are added in page-number order from 1 to the highest number.
        ' Numbers 3, 1, 2 are added as 1, 2, 3, and a gap such as 1, 2, 4 just skips 3. Of two
        ' images with the same number, only the first in the list is used.
        If images.Count > 1 Then
            Dim maxPage As Integer = images.Select(Function(highPage) highPage.PageNumber).Max
            For page = 1 To maxPage
                Dim documentImage As IDocumentImage = images.Find(Function(img) img.PageNumber = page)
                If Not documentImage Is Nothing Then
                    converter.AddImageHandler(New ImageFileHandler(documentImage.RelativePath, documentImage.FileName, Utilities.OptionKeys.AKeys(Of Utilities.OptionKeys.ResourceKeys).Instance))
                End If
            Next
        Else
            ' A single image is added whatever its PageNumber; with none, the converter is
            ' returned with no handlers.
            If images.Count = 1 Then converter.AddImageHandler(New ImageFileHandler(images(0).RelativePath, images(0).FileName, Utilities.OptionKeys.AKeys(Of Utilities.OptionKeys.ResourceKeys).Instance))
        End If
        Return converter
    End Function

End Class
End Namespace
