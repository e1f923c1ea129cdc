Imports System.Data.SqlClient

Namespace DataAccess.Sql
Public Class ImageSqlProvider
    Inherits ADataHelper

    Public Sub SaveImage(ByVal embeddedDocument As IEmbeddedDocument)
        ' A positive Id means the row exists and is updated in place. Zero or a negative Id
        ' inserts a new row.
        If embeddedDocument.Id > 0 Then
            ' Both branches share one parameter list from GetImageParameters, so the update and
            ' insert statements must keep the same placeholder names; @ID is used only in this
            ' WHERE clause.
            Const updateSql As String = "UPDATE ePackageImages SET  ePackageID = @ePackageID, DocumentSequence = @DocumentSequence, ImageType = @ImageType, Image = @Image, packageAnnotationsLoaded = @PackageAnnotationsLoaded WHERE ID = @ID"

            Update(updateSql, GetImageParameters(embeddedDocument))
        Else
            ' The ID column is left out here, so the @ID parameter that GetImageParameters still
            ' adds has no effect on the insert.
            Const insertSql As String = "INSERT INTO ePackageImages (ePackageID, DocumentSequence, ImageType, Image, packageAnnotationsLoaded) VALUES (@ePackageID,@DocumentSequence,@ImageType,@Image,@PackageAnnotationsLoaded)"

            ' The value returned by Insert is discarded, so embeddedDocument keeps its
            ' non-positive Id, and a second SaveImage call on it inserts another row.
            Insert(Of Integer)(insertSql, GetImageParameters(embeddedDocument))
        End If
    End Sub

    Friend Sub DeletePackageImages(ByVal ePackageId As Integer)
        ' Removes every image row for the package in one statement; a package with no images
        ' deletes nothing.
        Delete("DELETE FROM ePackageImages WHERE ePackageID = @ePackageID", New List(Of IDbDataParameter) From {New Parameter("@ePackageID", DbType.Int32, ePackageId)})
    End Sub

    Private Function GetImageParameters(ByVal embeddedDocument As IEmbeddedDocument) As List(Of IDbDataParameter)
        ' DocumentType feeds the ImageType column, and a Nothing Image is sent as SqlBinary.Null
        ' so the column receives NULL instead of a converted byte value.
        Dim parameters = New List(Of IDbDataParameter) From {
            New Parameter("@ID", DbType.Int32, embeddedDocument.Id),
            New Parameter("@ePackageID", DbType.Int32, embeddedDocument.ePackageId),
            New Parameter("@DocumentSequence", DbType.Int32, embeddedDocument.DocumentSequence),
            New Parameter("@ImageType", DbType.Int32, embeddedDocument.DocumentType),
            New Parameter("@Image", DbType.Binary, If(embeddedDocument.Image Is Nothing, SqlTypes.SqlBinary.Null, CType(embeddedDocument.Image, SqlTypes.SqlBinary))),
            New Parameter("@PackageAnnotationsLoaded", DbType.Boolean, embeddedDocument.PackageAnnotationsLoaded)
        }

        Return parameters
    End Function
End Class
End Namespace
