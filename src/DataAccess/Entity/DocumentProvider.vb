Imports ERecordingModule.Domain.BrateNo

Namespace DataAccess.Entity
    ''' <summary>
    ''' The recorded documents of packages: Documents with their instrument (DocInstruments), page
    ''' images (Images) and fees, linked to a package through ePackageDocuments.
    ''' </summary>
    Friend Class DocumentProvider
        Inherits ADocumentProvider

        ''' <summary>
        ''' The package's recorded documents in document sequence, as a List.
        ''' </summary>
        Public Overrides Function GetPackageDocuments(ByVal ePackageId As Integer) As IEnumerable(Of IDocument)
            Dim documents As New List(Of IDocument)
            Using context = Repository.GetContext
                Dim rows = (From link In context.ePackageDocuments
                            Join doc In context.Documents On link.DocID Equals doc.DocumentID
                            Where link.ePackageID = ePackageId
                            Order By link.DocumentSequence
                            Select link.DocumentSequence, doc).ToList
                For Each row In rows
                    Dim documentId = row.doc.DocumentID
                    Dim instrument = context.DocInstruments.Where(Function(i) i.DocumentID = documentId).FirstOrDefault
                    documents.Add(New Domain.BrateNo.Document With {.Id = documentId, .ePackageId = ePackageId, .DocumentSequence = row.DocumentSequence, .Number = row.doc.Number,
                        .InstrumentID = row.doc.InstrumentID, .Consideration = row.doc.Consideration, .MortgageAmount = row.doc.MortgageAmount,
                        .CreatedByName = row.doc.CreatedByName, .CreatorID = row.doc.CreatorID, .eRecorded = row.doc.eRecorded, .Pages = row.doc.Pages,
                        .ReceiptNumber = row.doc.ReceiptNumber, .ReceiptId = row.doc.ReceiptID, .RecordedDate = row.doc.RecordedDate,
                        .Instrument = If(instrument Is Nothing, Nothing, New DocumentInstrument With {.DocumentId = documentId, .Book = instrument.Book, .Page = instrument.Page, .VolCert = instrument.VolCert}),
                        .Images = context.Images.Where(Function(i) i.DocumentID = documentId).OrderBy(Function(i) i.PageNumber).ToList.
                                  Select(Function(i) CType(New DocumentImage With {.DocumentId = documentId, .RelativePath = i.RelativePath, .FileName = i.FileName, .PageNumber = i.PageNumber}, IDocumentImage)).ToList,
                        .TransactionFees = Repository.Transactions.GetAllTransactions(documentId).ToList})
                Next
            End Using
            Return documents
        End Function

        ''' <summary>
        ''' One ePackageDocuments row for each of the package's documents, by its recorded document id.
        ''' </summary>
        Public Overrides Sub CreatePackageDocumentRelationship(ByVal package As IRequestPackage)
            Dim provider As New Sql.DocumentsSqlProvider
            For Each document In package.FindDocuments
                provider.CreatePackageDocumentRelationship(package.ePackageId, document)
            Next
        End Sub

        ''' <summary>
        ''' -1 for a department id of zero; the package's department when the option
        ''' eRecording_UsePackageDepartment is "yes" and that department exists; otherwise the option erecording_department.
        ''' </summary>
        Public Overrides Function GetDepartment(ByVal ePackageDepartmentId As Integer?) As Integer
            If ePackageDepartmentId = 0 Then Return -1
            If ePackageDepartmentId.HasValue AndAlso Repository.Options.GetValueFromOptions(Keys.eRecordingUsePackageDepartment) = "yes" Then
                Using context = Repository.GetContext
                    If context.Departments.Any(Function(d) d.DepartmentID = ePackageDepartmentId.Value) Then Return ePackageDepartmentId.Value
                End Using
            End If
            Return Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingDepartment)
        End Function
    End Class
End Namespace
