' Fills the primary embedded images of an e-recording package with encoded TIFF data built from
' stored images. Merge loads the package's documents and creates endorsements for them. It then
' pairs each package document with the loaded document of the same sequence and asks
' _ImageRetrievelFactory for a converter. The factory prefers a stored primary image as raw bytes
' and otherwise falls back to a multi-page converter over the document's image files. The
' stored-image list is fetched once and kept in a field for the merger's lifetime.
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.DataAccess
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.Interfaces.BrateNo
Imports Utilities.OptionKeys
Imports Utilities.Imaging
Imports Utilities.Contracts
Imports Utilities.Extensions

Namespace Common.Domain.BrateNo
    Public Class DocumentRecordingMerger

        ''' <summary>
        ''' Loaded on the first factory call and never reset, so a second Merge on the same instance
        ''' reuses the first package's images.
        ''' </summary>
        Private _embeddedImages As List(Of IEmbeddedDocument)

        Public Sub Merge(ByVal package As IRequestPackage)
            Dim brateNoDocuments As List(Of IDocument) = Repository.Documents.GetPackageDocuments(package.ePackageId)

            Repository.Endorsements.CreateEndorsementsForPackage(package, brateNoDocuments)

            For Each document As IERecordDocument In package.Package.Documents
                ' Copied into a local so the Find lambda below captures it rather than the For
                ' Each variable.
                Dim doc As IERecordDocument = document
                ' Find returns the first loaded document whose DocumentSequence equals this
                ' document's Sequence, or Nothing when none matches.
                Dim brateNoDoc As IDocument = brateNoDocuments.Find(Function(d As IDocument) d.DocumentSequence = doc.Sequence)

                For Each embeddedImage As IEmbeddedDocument In document.EmbeddedFile.DocumentImages
                    If embeddedImage.DocumentType = EmbeddedDocumentType.Primary Then
                        Dim imageConverter As ITiffConverter = _ImageRetrievelFactory(embeddedImage, brateNoDoc)
                        If imageConverter.HasValidFilesToConvert Then
                            Dim encoder As ImageBase64Encoder = New Utilities.Imaging.ImageBase64Encoder()
                            ' The result is written back into the package's own embedded image, so
                            ' Merge changes the package in place; secondary images are left
                            ' untouched.
                            embeddedImage.EncodedFile = encoder.Encode(imageConverter.Convert())
                        End If
                    End If
                Next
            Next

        End Sub

        Private Function _ImageRetrievelFactory(ByVal embeddedImage As IEmbeddedDocument, document As IDocument) As ITiffConverter
            If _embeddedImages Is Nothing Then
                _embeddedImages = Repository.Images.RetrievePackageImages(embeddedImage.ePackageId)
            End If
            If _embeddedImages.Count > 0 Then
                Dim currentImage As IEmbeddedDocument
                Dim match As IEmbeddedDocument = _embeddedImages.Find(Function(img As IEmbeddedDocument) img.DocumentSequence = embeddedImage.DocumentSequence AndAlso img.DocumentType = EmbeddedDocumentType.Primary)

                If match IsNot Nothing Then
                    currentImage = match
                    Return New BinaryTiffConverter(currentImage.Image)
                End If

            End If

            Return createBrateNoImageConverter(document.Images)

        End Function

        Private Function createBrateNoImageConverter(images As List(Of IDocumentImage)) As ITiffConverter
            Dim tiffconverter As MultiPageTiffConverter = New MultiPageTiffConverter()
            Dim endPage As Integer

            ' Pages are walked from 1 up to the highest PageNumber and the first image for each
            ' number is taken. For example, pages {1,3,3} add page 1 and one page 3, skip 2 and
            ' drop the duplicate; numbers below 1 are never reached.
            If images.Count > 1 Then
                endPage = (From image In images Select image.PageNumber).Max

                For pageNumber As Integer = 1 To endPage
                    Dim tmpPageNumber As Integer = pageNumber
                    Dim match As IDocumentImage = images.Find(Function(img As IDocumentImage) img.PageNumber = tmpPageNumber)

                    If match IsNot Nothing Then tiffconverter.AddImageHandler(New ImageFileHandler(match.RelativePath, match.FileName, AKeys(Of ResourceKeys).Instance))
                Next

            ElseIf images.Count = 1 Then
                ' A single image is added whatever its PageNumber; an empty list falls through and
                ' yields a converter with no handlers.
                tiffconverter.AddImageHandler(New Utilities.Imaging.ImageFileHandler(images(0).RelativePath, images(0).FileName, AKeys(Of ResourceKeys).Instance))
            End If

            Return tiffconverter
        End Function

    End Class
End Namespace
