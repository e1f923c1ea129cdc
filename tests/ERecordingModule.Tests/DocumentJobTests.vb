Imports System.Drawing
Imports ERecordingModule.TypeDefinition

''' <summary>
''' Jobs 21 to 26: recorded documents, endorsements, package images, the TIFF merge of page
''' images, receipts, and fees and taxes.
''' </summary>
Public Class DocumentJobTests

    ''' <summary>
    ''' xUnit builds a fresh instance for every Fact, so each test first makes sure the test
    ''' database is ready and then acts as clerk 1. The document rows and checkouts created below
    ''' are attributed to that clerk.
    ''' </summary>
    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    ''' <summary>
    ''' A package whose two documents (sequences 1 and 2) were recorded as documents of two and
    ''' three pages, each page an image file under resource_path; the first has two fee lines.
    ''' </summary>
    Private Shared Function RecordedPackage(ByVal number As String) As IRequestPackage
        ' The package row is inserted first so ePackageId exists before anything refers to it.
        ' Package.Documents starts as an empty list so the loop below can append the two
        ' documents.
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow(number), Date.Now) With {.PackageNumber = number, .Package = New Package With {.Documents = New List(Of IERecordDocument)}}
        ' Every transaction below points at this one fee item, so each fee line a repository
        ' returns is named "Recording Fee".
        Dim recordingFee = TestDatabase.Execute("INSERT INTO FeeItems (Name) VALUES (@Name) SELECT SCOPE_IDENTITY()", "@Name", "Recording Fee")
        For sequence = 1 To 2
            ' Pages is sequence + 1, so document 1 has 2 pages and document 2 has 3. Both
            ' documents share the receipt number "R-" & number, which the endorsement later
            ' reports.
            Dim documentId = TestDatabase.Execute("INSERT INTO Documents (Number, InstrumentID, CreatedByName, Pages, ReceiptNumber, ReceiptID, RecordedDate) VALUES (@Number, @InstrumentID, @CreatedByName, @Pages, @ReceiptNumber, @ReceiptID, @RecordedDate) SELECT SCOPE_IDENTITY()",
                                                  "@Number", number & "-" & sequence, "@InstrumentID", 1, "@CreatedByName", "Clerk 1", "@Pages", sequence + 1, "@ReceiptNumber", "R-" & number, "@ReceiptID", 5, "@RecordedDate", New Date(2026, 8, 3, 14, 5, 0))
            ' Book and Page become "B1"/"P1" for document 1. These are the values expected as
            ' Instrument.Book/Page and as the endorsement's Volume/VolumePage.
            TestDatabase.Execute("INSERT INTO DocInstruments (DocumentID, Book, Page, VolCert) VALUES (@DocumentID, @Book, @Page, @VolCert) SELECT SCOPE_IDENTITY()", "@DocumentID", documentId, "@Book", "B" & sequence, "@Page", "P" & sequence, "@VolCert", "")
            ' Pages are written from the highest down to 1. The later check for 1, 2, 3 therefore
            ' shows that images come back ordered by PageNumber, not in insertion order.
            For page = sequence + 1 To 1 Step -1
                Dim fileName = number & "-" & sequence & "-" & page & ".png"
                ' CreateDirectory does nothing if the folder already exists, so running this on
                ' every page and in every test is harmless.
                IO.Directory.CreateDirectory(IO.Path.Combine(TestDatabase.ResourcePath, "pages"))
                ' Each page's width is 60 × its page number, so pages differ in size. Using
                ' disposes both the Graphics and the Bitmap once the file is written.
                Using bitmap As New Bitmap(60 * page, 40), graphics = Drawing.Graphics.FromImage(bitmap)
                    graphics.Clear(Color.White)
                    graphics.DrawString(number & " doc " & sequence & " page " & page, SystemFonts.DefaultFont, Brushes.Black, 2, 2)
                    bitmap.Save(IO.Path.Combine(TestDatabase.ResourcePath, "pages", fileName), Imaging.ImageFormat.Png)
                End Using
                ' RelativePath "pages" with FileName points at the PNG saved under resource_path.
                ' The TIFF merge reads each page image from that location.
                TestDatabase.Execute("INSERT INTO Images (DocumentID, RelativePath, FileName, PageNumber) VALUES (@DocumentID, @RelativePath, @FileName, @PageNumber) SELECT SCOPE_IDENTITY()", "@DocumentID", documentId, "@RelativePath", "pages", "@FileName", fileName, "@PageNumber", page)
            Next
            ' Only document 1 gets fee lines, which is why document 2's TransactionFees is
            ' expected to be empty.
            If sequence = 1 Then
                ' Each tuple is (amount, payment type, void). Charges are negative, and the void
                ' -9 charge is ignored. The fee checks therefore see 25 and 4.5, whose total 29.5
                ' equals the single payment that TotalAmount reports.
                For Each line In {(-25D, "charge", False), (-4.5D, "charge", False), (-9D, "charge", True), (29.5D, "payment", False)}
                    TestDatabase.Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@DocumentID, @FeeItemID, @Amount, @PaymentType, @Void) SELECT SCOPE_IDENTITY()",
                                         "@DocumentID", documentId, "@FeeItemID", recordingFee, "@Amount", line.Item1, "@PaymentType", line.Item2, "@Void", line.Item3)
                Next
            End If
            ' Id ties this in-memory document to the Documents row just inserted. InstrumentCode
            ' "WD" is the code used by the public trust tax check.
            Dim document As New ERecordDocument With {.Id = documentId, .Sequence = sequence, .InstrumentCode = "WD"}
            ' Each recorded document gets one Primary embedded image with no content. The merge
            ' test later expects its EncodedFile to hold the TIFF.
            document.EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.ePackageId = package.ePackageId, .DocumentSequence = sequence, .DocumentType = EmbeddedDocumentType.Primary})
            package.Package.Documents.Add(document)
        Next
        ' This stores the package-to-document links that GetPackageDocuments(ePackageId) reads
        ' back in the tests below.
        Repository.Documents.CreatePackageDocumentRelationship(package)
        Return package
    End Function

    <Fact>
    Public Sub RecordedDocumentsComeWithInstrumentPagesAndFees()
        Dim package = RecordedPackage("DOC-1")
        Dim documents = Repository.Documents.GetPackageDocuments(package.ePackageId).ToList()
        Assert.Equal({"DOC-1-1", "DOC-1-2"}, documents.Select(Function(d) d.Number).ToArray())
        Assert.Equal({"B1", "P1"}, {documents(0).Instrument.Book, documents(0).Instrument.Page})
        Assert.Equal({1, 2, 3}, documents(1).Images.Select(Function(i) i.PageNumber).ToArray())
        Assert.Equal(29.5D, documents(0).TotalAmount())
        Assert.Empty(documents(1).TransactionFees)
        ' A package id with no links gives an empty list rather than Nothing.
        Assert.Empty(Repository.Documents.GetPackageDocuments(-1))
        ' The collections here are fixed-size arrays rather than lists. An empty fee array totals
        ' 0.
        Dim fromArrays As New Domain.BrateNo.Document With {.Images = New Domain.Contracts.IDocumentImage() {}, .TransactionFees = New IFee() {}}
        Assert.Equal(0D, fromArrays.TotalAmount())
        Assert.Empty(New ERecordDocument With {.RelatedDocuments = New IRelatedDocument() {}}.RelatedDocuments)

        ' RecordedDate is set while use_long_time_format is present, so the full value, including
        ' 37 seconds, is what gets stored.
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", "use_long_time_format", "@OptionValue", "yes")
        fromArrays.RecordedDate = New Date(2026, 8, 3, 14, 5, 37)
        Repository.Options.DeleteOptionRow("use_long_time_format")
        ' With the option removed, the getter drops the seconds: 14:05:37 reads back as 14:05:00.
        ' After the option is restored, the full time returns. The option is therefore consulted
        ' on each read, not when the value is set.
        Assert.Equal(New Date(2026, 8, 3, 14, 5, 0), fromArrays.RecordedDate.Value)
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", "use_long_time_format", "@OptionValue", "yes")
        Assert.Equal(New Date(2026, 8, 3, 14, 5, 37), fromArrays.RecordedDate.Value)
        Repository.Options.DeleteOptionRow("use_long_time_format")

        ' GetDepartment gives 0 for Nothing and -1 for 0. An existing department also gives 0
        ' until eRecordingUsePackageDepartment is "yes"; only then is the department's own id
        ' returned.
        Assert.Equal(0, Repository.Documents.GetDepartment(Nothing))
        Assert.Equal(-1, Repository.Documents.GetDepartment(0))
        Dim departmentId = TestDatabase.Execute("INSERT INTO Departments (Name) VALUES (@Name) SELECT SCOPE_IDENTITY()", "@Name", "Land Records")
        Assert.Equal(0, Repository.Documents.GetDepartment(departmentId))
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.eRecordingUsePackageDepartment, "@OptionValue", "yes")
        Assert.Equal(departmentId, Repository.Documents.GetDepartment(departmentId))
        Repository.Options.DeleteOptionRow(Keys.eRecordingUsePackageDepartment)
    End Sub

    <Fact>
    Public Sub EndorsementsAreBuiltFromTheRecordedDocuments()
        Dim package = RecordedPackage("END-1")
        ' CreateEndorsementsForPackage is given the documents read from storage. It fills
        ' RecordingEndorsement on the package's in-memory documents, matched to their stored
        ' counterparts.
        Repository.Endorsements.CreateEndorsementsForPackage(package, Repository.Documents.GetPackageDocuments(package.ePackageId).ToList())
        Dim endorsement = package.Package.Documents(0).RecordingEndorsement
        Assert.Equal({"END-1-1", "B1", "P1", "R-END-1", "Clerk 1"}, {endorsement.InstrumentNumber, endorsement.Volume, endorsement.VolumePage, endorsement.ReceiptNumber, endorsement.CreatedByName})
        ' Pages is 2 because document 1 was stored with sequence + 1 = 2 pages.
        Assert.Equal(2, endorsement.Pages)
        Assert.Equal(29.5D, endorsement.TotalAmount)
        ' The endorsement lists the non-void charges as positive amounts (-25 → 25, -4.5 → 4.5).
        ' The void -9 line and the payment line are left out.
        Assert.Equal({25D, 4.5D}, endorsement.RecordingFees.Select(Function(f) f.Amount).ToArray())
        Assert.Equal(New Date(2026, 8, 3, 14, 5, 0), endorsement.DateTimeRecorded.Value)
        Assert.Equal(2, package.Package.Documents(1).RecordingEndorsement.DocSequence)
    End Sub

    <Fact>
    Public Sub PackageImagesAreSavedReadAndRemoved()
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("IMG-1"), Date.Now) With {.PackageNumber = "IMG-1"}
        ' An EmbeddedDocument given as EncodedFile is stored as the decoded bytes {1, 2, 3}. The
        ' second document is given raw Image bytes instead.
        Repository.Images.SaveImage(New EmbeddedDocument With {.ePackageId = package.ePackageId, .DocumentSequence = 1, .DocumentType = EmbeddedDocumentType.Primary, .EncodedFile = Convert.ToBase64String({1, 2, 3})})
        Repository.Images.SaveImage(New EmbeddedDocument With {.ePackageId = package.ePackageId, .DocumentSequence = 2, .Image = {9}})
        ' RetrieveDocumentsImages filters by document sequence, so only the sequence-1 image comes
        ' back. The repository's indexer returns the same bytes by image id.
        Dim stored = Repository.Images.RetrieveDocumentsImages(package.ePackageId, 1).Single()
        Assert.Equal(New Byte() {1, 2, 3}, stored.Image)
        Assert.Equal(New Byte() {1, 2, 3}, Repository.Images(stored.Id))
        ' Saving with an existing Id replaces that image's bytes in place, so the package still
        ' holds two images, now starting with 4 and 9.
        Repository.Images.SaveImage(New EmbeddedDocument With {.Id = stored.Id, .ePackageId = package.ePackageId, .DocumentSequence = 1, .Image = {4}})
        Assert.Equal({CByte(4), CByte(9)}, Repository.Images.RetrievePackageImages(package.ePackageId).Select(Function(i) i.Image(0)).ToArray())

        ' With the second argument True, both image rows remain. The one-argument call removes
        ' every image of the package.
        Repository.Images.RemovePackageImages("IMG-1", True)
        Assert.Equal(2, Repository.Images.RetrievePackageImages(package.ePackageId).Count())
        Repository.Images.RemovePackageImages("IMG-1")
        Assert.Empty(Repository.Images.RetrievePackageImages(package.ePackageId))
    End Sub

    <Fact>
    Public Sub MergeMakesOneTiffPerDocumentFromItsPages()
        Dim package = RecordedPackage("TIF-1")
        ' The third document has no Id and no stored pages. The merge is expected to leave its
        ' primary image's EncodedFile empty.
        Dim unrecorded As New ERecordDocument With {.Sequence = 3}
        unrecorded.EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.ePackageId = package.ePackageId, .DocumentSequence = 3, .DocumentType = EmbeddedDocumentType.Primary})
        package.Package.Documents.Add(unrecorded)
        Dim merger As New Domain.BrateNo.DocumentRecordingMerger
        merger.Merge(package)
        Assert.Empty(unrecorded.EmbeddedFile.PrimaryImage.EncodedFile)
        Dim frames = package.Package.Documents.Take(2).Select(Function(d)
                                                          ' Each recorded document's primary image is decoded
                                                          ' from base64 and loaded as an image. Its page
                                                          ' frames are counted: 2 for document 1 and 3 for
                                                          ' document 2, one frame per stored page.
                                                          Using tiff = Drawing.Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(d.EmbeddedFile.PrimaryImage.EncodedFile)))
                                                              Return tiff.GetFrameCount(Imaging.FrameDimension.Page)
                                                          End Using
                                                      End Function).ToArray()
        Assert.Equal({2, 3}, frames)
        ' Besides building the TIFFs, Merge also attaches a recording endorsement to the recorded
        ' documents.
        Assert.NotNull(package.Package.Documents(1).RecordingEndorsement)
    End Sub

    <Fact>
    Public Sub ReceiptIsLinkedToItsPackageUntilVoided()
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("RC-1"), Date.Now) With {.Package = New Package}
        ' The receipt is inserted without an ePackageID. Until RecordPackageId writes the package
        ' id onto the receipt named by Package.Receipt, no receipt is found for the package.
        package.Package.Receipt = TestDatabase.Execute("INSERT INTO Receipts (ReceiptNumber, Void) VALUES (@ReceiptNumber, @Void) SELECT SCOPE_IDENTITY()", "@ReceiptNumber", "R-501", "@Void", False)
        Assert.Null(Repository.Receipts.GetPackageReceipt(package.ePackageId))
        Repository.Receipts.RecordPackageId(package)
        Dim receipt As Receipt = Repository.Receipts.GetPackageReceipt(package.ePackageId)
        Assert.Equal("R-501", receipt.ReceiptNumber)
        ' Voiding through the package process makes the receipt unfindable for the package again.
        Repository.Packages.VoidedReceiptPackageProcess(receipt.ReceiptID)
        Assert.Null(Repository.Receipts.GetPackageReceipt(package.ePackageId))
    End Sub

    <Fact>
    Public Sub FeesAreTheChargesAndTheTaxComesFromTheFeeStructure()
        Dim package = RecordedPackage("FEE-1")
        ' GetAllTransactions returns document 1's non-void charges as positive amounts with their
        ' fee item names. The payment and the void -9 line are excluded.
        Dim fees = Repository.Transactions.GetAllTransactions(package.Package.Documents(0).Id).ToList()
        Assert.Equal({"Recording Fee", "Recording Fee"}, fees.Select(Function(f) f.Name).ToArray())
        Assert.Equal({25D, 4.5D}, fees.Select(Function(f) f.Amount).ToArray())

        ' Three fee structure lines exist for instrument 1, and only those flagged PublicTrustTax
        ' count. That gives 12.5 + 3 = 15.5, while the 40 line is ignored.
        For Each line In {(12.5D, True), (3D, True), (40D, False)}
            TestDatabase.Execute("INSERT INTO FeeStructures (InstrumentID, Amount, PublicTrustTax) VALUES (@InstrumentID, @Amount, @PublicTrustTax) SELECT SCOPE_IDENTITY()", "@InstrumentID", 1, "@Amount", line.Item1, "@PublicTrustTax", line.Item2)
        Next
        Assert.Equal(15.5D, package.Package.Documents(0).PublicTrustTaxAmount)
        ' A document with code "REL" and no stored instrument has a tax of 0.
        Assert.Equal(0D, New ERecordDocument With {.InstrumentCode = "REL"}.PublicTrustTaxAmount)

        ' DocumentFeeInput.FeeCode looks up the FeeInputs row whose PRIAName equals Name.
        ' "PageCount" maps to "PGS", and an input with no Name gives Nothing.
        TestDatabase.Execute("INSERT INTO FeeInputs (Code, PRIAName) VALUES (@Code, @PRIAName) SELECT SCOPE_IDENTITY()", "@Code", "PGS", "@PRIAName", "PageCount")
        Assert.Equal("PGS", New DocumentFeeInput With {.Name = "PageCount"}.FeeCode)
        Assert.Null(New DocumentFeeInput().FeeCode)
    End Sub
End Class
