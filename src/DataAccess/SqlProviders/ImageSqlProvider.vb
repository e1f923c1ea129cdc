' Saves package images to ePackageImages, choosing between update and insert by the image's id,
' with one shared parameter builder for both statements.
Imports System.Collections.Generic
Imports System.Data
Imports ERecordingModule.Common
Imports ERecordingModule.Common.Interfaces
Imports System.Data.SqlTypes


Namespace DataAccess.SqlProviders
    Public Class ImageSqlProvider
        Inherits ADataHelper

        Public Sub SaveImage(embeddedDocument As IEmbeddedDocument)
            ' A positive Id means an existing row, while zero or negative inserts. The new id is
            ' not written back to embeddedDocument, so saving the same object again inserts
            ' another row.
            If embeddedDocument.Id > 0 Then
                Update("UPDATE ePackageImages SET " &
                       " ePackageID = @ePackageID, " &
                       "DocumentSequence = @DocumentSequence, " &
                       "ImageType = @ImageType, " &
                       "Image = @Image, " &
                       "packageAnnotationsLoaded = @PackageAnnotationsLoaded " &
                       "WHERE ID = @ID", _GetImageParameters(embeddedDocument))
            Else
                Insert(Of Integer)("INSERT INTO ePackageImages (ePackageID, DocumentSequence, ImageType, Image, packageAnnotationsLoaded) VALUES (@ePackageID,@DocumentSequence,@ImageType,@Image,@PackageAnnotationsLoaded)", _GetImageParameters(embeddedDocument))
            End If
        End Sub

        Private Function _GetImageParameters(embeddedDocument As IEmbeddedDocument) As List(Of IDbDataParameter)
            Return New List(Of IDbDataParameter) From
            {
                New Parameter("@ID", DbType.Int32, embeddedDocument.Id),
                New Parameter("@ePackageID", DbType.Int32, embeddedDocument.ePackageId), _
                New Parameter("@DocumentSequence", DbType.Int32, embeddedDocument.DocumentSequence), _
                New Parameter("@ImageType", DbType.Int32, embeddedDocument.DocumentType), _
                New Parameter("@Image", DbType.Binary, If(embeddedDocument.Image Is Nothing, SqlBinary.Null, CType(embeddedDocument.Image, SqlBinary))), _
                New Parameter("@PackageAnnotationsLoaded", DbType.Boolean, embeddedDocument.PackageAnnotationsLoaded)
                }
        End Function
    End Class
End Namespace
