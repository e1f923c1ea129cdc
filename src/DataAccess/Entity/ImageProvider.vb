Namespace DataAccess.Entity
    ''' <summary>
    ''' The package images (ePackageImages): written through ImageSqlProvider, read through the entity
    ''' context; each image's bytes are loaded by id when first read.
    ''' </summary>
    Friend Class ImageProvider
        Inherits AImageProvider

        Public Overrides Sub SaveImage(ByVal embeddedDocument As IEmbeddedDocument)
            Dim provider As New Sql.ImageSqlProvider
            provider.SaveImage(embeddedDocument)
        End Sub

        ''' <summary>
        ''' Removes the images of the packages with this package number; with ignoreNewPackages,
        ''' those of packages still in Received status stay.
        ''' </summary>
        Public Overrides Sub RemovePackageImages(ByVal ePackageNumber As String, Optional ByVal ignoreNewPackages As Boolean = False)
            ' The ids are collected and the context disposed before any deletion. No matching
            ' package means nothing is deleted.
            Dim packageIds As List(Of Integer)
            Using context = Repository.GetContext
                ' With ignoreNewPackages False, the Or is always true, so every package with this
                ' number matches. With True, only those whose StatusID is not Received match.
                ' Example: for two PKG-1001 packages, one Received and one Accepted, True deletes
                ' only the Accepted one's images. The vendor is not checked, so packages with the
                ' same number from other vendors are included.
                packageIds = (From package In context.ePackage
                              Where package.PackageNumber = ePackageNumber And (Not ignoreNewPackages Or package.StatusID <> TypeDefinition.StatusType.Received)
                              Select package.ePackageID).ToList
            End Using
            Dim provider As New Sql.ImageSqlProvider
            For Each packageId In packageIds
                provider.DeletePackageImages(packageId)
            Next
        End Sub

        ''' <summary>
        ''' All of the package's image rows are loaded, then filtered in memory. A sequence with no
        ''' images gives an empty list.
        ''' </summary>
        Public Overrides Function RetrieveDocumentsImages(ByVal ePackageId As Integer, ByVal documentSequence As Integer) As IEnumerable(Of IEmbeddedDocument)
            Return RetrievePackageImages(ePackageId).Where(Function(image) image.DocumentSequence = documentSequence).ToList
        End Function

        Public Overrides Function RetrievePackageImages(ByVal packageId As Integer) As IEnumerable(Of IEmbeddedDocument)
            Using context = Repository.GetContext
                ' Only the id, sequence, type and annotation flag are selected; the image bytes
                ' are not read here.
                Dim rows = (From image In context.ePackageImages
                            Where image.ePackageID = packageId
                            Order By image.DocumentSequence, image.ID
                            Select image.ID, image.DocumentSequence, image.ImageType, image.packageAnnotationsLoaded).ToList
                ' Passing Me lets each EmbeddedDocument load its bytes through this provider
                ' later. ToList materializes the rows before the context is disposed.
                Return rows.Select(Function(row) CType(New EmbeddedDocument(Me) With {.Id = row.ID, .ePackageId = packageId, .DocumentSequence = row.DocumentSequence,
                                                                                      .DocumentType = row.ImageType, .PackageAnnotationsLoaded = row.packageAnnotationsLoaded}, IEmbeddedDocument)).ToList
            End Using
        End Function
    End Class
End Namespace
