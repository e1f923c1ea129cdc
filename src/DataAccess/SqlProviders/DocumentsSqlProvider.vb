' Links a document to a package by inserting a row into ePackageDocuments with the document's id
' and its sequence within the package.
Imports System.Collections.Generic
Imports System.Data
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.SqlProviders
    Friend Class DocumentsSqlProvider
        Inherits ADataHelper

        Friend Sub CreatePackageDocumentRelationship(ePackageId As Integer, document As IERecordDocument)
            Dim parameters As New List(Of IDbDataParameter) From
            {
                New Parameter("@ePackageID", DbType.Int32, ePackageId),
                New Parameter("@DocID", DbType.Int32, document.Id),
                New Parameter("@DocumentSequence", DbType.Int32, document.Sequence)
                }

            ' Nothing checks for an existing link, so saving the same link twice adds a second row
            ' unless the table rejects it.
            Insert(Of Integer)("INSERT INTO ePackageDocuments (DocID, DocumentSequence, ePackageID) VALUES (@DocID,@DocumentSequence,@ePackageID)", parameters)
        End Sub
    End Class
End Namespace
