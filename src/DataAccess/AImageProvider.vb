Option Explicit On
Option Strict Off

Imports System.Collections.Generic
Imports System.Linq
Imports Utilities.Contracts

Namespace DataAccess
''' <summary>
''' Base for image storage. Reads go through FindBy or the default indexer, which look up one image
''' by its numeric id. Writes go through SaveImage, because assigning through the indexer always
''' throws.
''' </summary>
Public MustInherit Class AImageProvider
    Implements IRepository(Of Byte())


    ''' <summary>
    ''' Save the image for the associated embedded document.  The image will be stored in one of 4 ways, based on how the
    ''' image was created.  The IEmbeddedDocument object will have set what type of image it was.  Based on that the image
    ''' will be saved properly.
    ''' </summary>
    ''' <param name="embeddedDocument"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub SaveImage(ByVal embeddedDocument As IEmbeddedDocument)

    ''' <summary>
    ''' Remove the package images from the datastore
    ''' </summary>
    ''' <param name="ePackageNumber"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub RemovePackageImages(ByVal ePackageNumber As String, Optional ByVal ignoreNewPackages As Boolean = False)

    ''' <summary>
    ''' Get the list of images that belong to the specified document.  There could be multiple images per document, include original, modified and thumbnails.
    ''' </summary>
    ''' <param name="ePackageId"></param>
    ''' <param name="documentSequence"></param>
    ''' <returns>All the images for the document.</returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrieveDocumentsImages(ePackageId As Int32, documentSequence As Integer) As IEnumerable(Of IEmbeddedDocument)

    ''' <summary>
    ''' Return the list of images associated with this package.
    ''' </summary>
    ''' <param name="packageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrievePackageImages(packageId As Int32) As IEnumerable(Of IEmbeddedDocument)

    ''' <summary>
    ''' Find the image with the correct id
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindBy(key As Object) As Byte() Implements IRepository(Of Byte()).FindBy

        ' check to make certain the key is a vaild key
        Dim imageId As Integer
        Dim result As Boolean
        ' With Option Strict Off the key is converted to a string before parsing, so both 42 and
        ' "42" find image 42. Nothing or "abc" fail the parse and return Nothing without querying
        ' the database.
        result = Integer.TryParse(key, imageId)
        If result Then

            Dim context As brateno_eRecordingEntities = Repository.GetContext()
            ' Only the Image column is projected. FirstOrDefault yields Nothing when no row has
            ' this ID, which the check below turns into a Nothing return instead of an exception.
            Dim queryImage = (From imageData In context.ePackageImages Where imageData.ID = imageId Select imageData.Image).FirstOrDefault()
            result = queryImage IsNot Nothing
            If result Then
                Return queryImage
            End If

        End If

        ' Reached both for an unparseable key and for an unknown id, so callers cannot tell the
        ' two cases apart.
        Return Nothing
    End Function

    ''' <summary>
    ''' Use the FindBy to find an image that matches
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Default Property Item(key As Object) As Byte() Implements IRepository(Of Byte()).Item
        Get
            Return FindBy(key)
        End Get
        Set(value As Byte())
            Throw New NotImplementedException("Storing the Image Byte() is not implemented in this manner, use Repository.Images.SaveImage().")
        End Set
    End Property

End Class

End Namespace
