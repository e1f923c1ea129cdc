' Links a document to a package by inserting one ePackageDocuments row with the document's id, its
' sequence and the package id.
Imports System.Data.SqlClient

Namespace DataAccess.Sql
Class DocumentsSqlProvider
    Inherits ADataHelper

    Friend Sub CreatePackageDocumentRelationship(ByVal ePackageId As Integer, ByVal document As IERecordDocument)
        Const sql As String = "INSERT INTO ePackageDocuments (DocID, DocumentSequence, ePackageID) VALUES (@DocID,@DocumentSequence,@ePackageID)"

        Dim params = New List(Of IDbDataParameter) From {
            New Parameter("@ePackageID", DbType.Int32, ePackageId),
            New Parameter("@DocID", DbType.Int32, document.Id),
            New Parameter("@DocumentSequence", DbType.Int32, document.Sequence)
        }

        ' No identity select follows this insert, so its result is not used.
        Insert(Of Integer)(sql, params)
    End Sub

End Class
End Namespace
