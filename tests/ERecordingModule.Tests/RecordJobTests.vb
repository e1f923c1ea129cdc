''' <summary>
''' Jobs 11 to 15: history, the XML archive, a package's stored XML, rejections, and vendors with
''' their login.
''' </summary>
Public Class RecordJobTests

    ''' <summary>
    ''' Every test object runs this, so the shared rows are created only once per run. The current
    ''' clerk is reset to 1 because other tests switch to clerk 2, and the history and checkout
    ''' checks depend on who the current user is.
    ''' </summary>
    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    <Fact>
    Public Sub HistoryIsKeptInOrder()
        ' A fresh package row has no history yet. Only the two records written below can come
        ' back.
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("HIST-1"), Date.Now)
        Repository.History.CreateHistoricalRecord(package, TypeDefinition.StatusType.Received)
        ' The second record is built by hand with status id 2 and user 2. The assertions show it
        ' reads back with the Accepted title, while the first record takes user 1 from the current
        ' clerk.
        Repository.History.CreateHistoricalRecord(New HistoricalRecord With {.ePackageId = package.ePackageId, .StatusId = 2, .UserId = 2, .Details = "looked fine"})
        ' Records come back in the order they were created, so index 1 is the hand-built record.
        Dim records = Repository.History.GetHistoricalRecord(package).ToList()
        Assert.Equal({HistoricalRecord.ReceivedTitle, HistoricalRecord.AcceptedTitle}, records.Select(Function(r) r.Title).ToArray())
        Assert.Equal({1, 2}, records.Select(Function(r) r.UserId).ToArray())
        Assert.Equal("looked fine", records(1).Details)
        ' Removal clears the history of this package only, and reading it back afterwards yields
        ' an empty sequence rather than Nothing.
        Repository.History.RemoveHistoryForPackage(package)
        Assert.Empty(Repository.History.GetHistoricalRecord(package))
    End Sub

    <Fact>
    Public Sub ArchiveStoresMovesToRejectedAndDeletesTheXml()
        ' The file name is built as package number, underscore, submitting party code: "ARCH-1"
        ' and "TC01" give "ARCH-1_TC01.xml". The status description and the date passed to the
        ' constructor pick the folder.
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("ARCH-1"), New Date(2026, 3, 9)) With {
            .PackageNumber = "ARCH-1", .OriginalXmlRequest = "<PRIA_REQUEST><PACKAGE/></PRIA_REQUEST>",
            .SubmittingParty = New SubmittingParty With {.Code = "TC01"},
            .Status = New Status With {.Description = TypeDefinition.StatusType.Accepted}}
        ' Archiving writes the original XML to the file store under the option resource_path. The
        ' returned archive carries the file name, relative path and absolute path that the Move
        ' call below reuses.
        Dim archive = Repository.History.ArchivePackage(package)
        Assert.Equal("ARCH-1_TC01.xml", archive.FileName)
        Assert.True(IO.File.Exists(archive.AbsolutePath))

        ' The move receives a database-style row holding the stored file name and relative path.
        ' Once the move finishes, the file no longer exists at its old, Accepted location.
        PackageFileArchive.Move(New ePackage With {.ePackageID = package.ePackageId, .StatusID = 4, .XMLFileName = archive.FileName, .XMLRelativePath = archive.RelativePath},
                                PackageFileArchive.FileProcessType.OverturnStatus)
        Assert.False(IO.File.Exists(archive.AbsolutePath))
        package.Status.Description = TypeDefinition.StatusType.Rejected
        ' A new archive built after the status change computes its path again from the status
        ' description. The path becomes Rejected, then the year, three-letter month and two-digit
        ' day folders, then the same file name.
        Dim rejected As New PackageFileArchive(package)
        Assert.EndsWith("Rejected\2026\Mar\09\ARCH-1_TC01.xml", rejected.AbsolutePath)
        ' The stored text equals the original request after it is parsed and re-serialised by
        ' XElement. A plain string copy of the original would not match this expectation.
        Assert.Equal(XElement.Parse(package.OriginalXmlRequest).ToString(), rejected.Retrieve())
        rejected.Delete()
        ' Retrieving a file that has been deleted gives an empty string instead of throwing.
        Assert.Equal(String.Empty, rejected.Retrieve())
    End Sub

    <Fact>
    Public Sub StoredXmlBelongsToItsPackageAndIsRemoved()
        Dim first As New ERequestPackage(TestDatabase.NewPackageRow("XML-1"), Date.Now)
        Dim second As New ERequestPackage(TestDatabase.NewPackageRow("XML-2"), Date.Now)
        For Each package In {first, second}
            ' Each package's XML body holds its own id, so if the repository returned the wrong
            ' row, the comparison would show it.
            TestDatabase.Execute("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", "@ePackageID", package.ePackageId, "@FullXML", "<Package>" & package.ePackageId & "</Package>")
        Next
        Assert.Equal("<Package>" & second.ePackageId & "</Package>", Repository.PackageXML.GetXmlForPackage(second))
        ' Removing the XML of the second package must leave the first package's row in place, as
        ' the check after the next one confirms.
        Repository.PackageXML.RemoveXmlPackage(second)
        Assert.Equal(String.Empty, Repository.PackageXML.GetXmlForPackage(second))
        Assert.Equal("<Package>" & first.ePackageId & "</Package>", Repository.PackageXML.GetXmlForPackage(first))
    End Sub

    <Fact>
    Public Sub RejectionsAreKeptPerPackageWithTheirReasons()
        ' Saving a reason that has no id inserts it and returns the new id. SortOrder 2 here and 1
        ' on the next line are meant to reverse the insertion order.
        Dim late = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Recorded late", .SortOrder = 2})
        Dim unsigned = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Not signed", .SortOrder = 1})
        Dim retired = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Old form", .IsActive = False})
        ' SortedActive drops inactive reasons and sorts by SortOrder. The result is narrowed to
        ' the three ids because rows from other tests may share the table. This gives unsigned
        ' (order 1) then late (order 2), and the retired reason is excluded.
        Assert.Equal({unsigned, late}, Repository.Rejections.GetRejectionReasons(TypeDefinition.ValidationFilterType.SortedActive).Select(Function(r) r.RejectionReasonId).Where(Function(id) {late, unsigned, retired}.Contains(id)).ToArray())
        Dim reason = Repository.Rejections.GetRejectionReason(late)
        reason.Message = "Received late"
        ' Saving a reason that already has an id updates its message and adds no new row.
        Repository.Rejections.SaveRejectionReason(reason)
        Assert.Equal("Received late", Repository.Rejections.GetRejectionReason(late).Message)

        Dim first As New ERequestPackage(TestDatabase.NewPackageRow("REJ-1"), Date.Now)
        Dim second As New ERequestPackage(TestDatabase.NewPackageRow("REJ-2"), Date.Now)
        ' Only the first error carries a document index. The second one reads back as 0 in the
        ' check further down.
        Dim status As New Status With {.Errors = New List(Of IRecordingError) From {
            New RecordingError With {.RejectionReasonId = unsigned, .Message = "page 2 unsigned", .PRIADocumentIndex = 1},
            New RecordingError With {.RejectionReasonId = late, .Message = "filed after deadline"}}}
        Assert.True(Repository.Rejections.SavePackageRejections(first, status))
        ' A package may still be rejected with an inactive reason.
        Assert.True(Repository.Rejections.SavePackageRejections(second, New Status With {.Errors = New List(Of IRecordingError) From {New RecordingError With {.RejectionReasonId = retired}}}))
        ' A status with no errors saves nothing and reports False.
        Assert.False(Repository.Rejections.SavePackageRejections(second, New Status))

        ' Ordering by Id restores the order in which the errors were saved, so they line up with
        ' the list above.
        Dim rejections = Repository.Rejections.GetRejectionsForPackage(first.ePackageId).OrderBy(Function(r) r.Id).ToList()
        Assert.Equal({unsigned, late}, rejections.Select(Function(r) r.RejectionReasonId).ToArray())
        Assert.Equal({"page 2 unsigned", "filed after deadline"}, rejections.Select(Function(r) r.Message).ToArray())
        Assert.Equal({1, 0}, rejections.Select(Function(r) r.PRIADocumentIndex.Value).ToArray())
        Assert.True(rejections.All(Function(r) r.IsRejection))

        ' Rejections are removed per package, so the single row of the second package survives.
        Repository.Rejections.RemoveRejectionsForPackage(first)
        Assert.Empty(Repository.Rejections.GetRejectionsForPackage(first.ePackageId))
        Assert.Single(Repository.Rejections.GetRejectionsForPackage(second.ePackageId))
        Repository.Rejections.RemoveRejectionReason(reason)
        ' After the reason is removed, looking it up gives Nothing rather than an empty object.
        Assert.Null(Repository.Rejections.GetRejectionReason(late))
    End Sub

    <Fact>
    Public Sub VendorLoginComparesThePasswordHash()
        ' The stored password is already hashed, while the credential check below takes plain text
        ' and compares its hash.
        Dim id = Repository.Vendors.AddVendor(New Vendor With {.Name = "Title Co", .Code = "TC01", .CustomerId = 40, .PaymentType = 1, .Username = "titleco", .Password = "first".Hash()})
        Assert.True(Repository.Vendors.AreVendorCredentialsValid("titleco", "first"))
        Assert.False(Repository.Vendors.AreVendorCredentialsValid("titleco", "wrong"))

        ' The new password is passed in plain text together with the vendor id. The old password
        ' stops working straight away.
        Assert.True(Repository.Vendors.ChangeVendorPassword("second", id))
        Assert.False(Repository.Vendors.AreVendorCredentialsValid("titleco", "first"))
        ' This overload finds a vendor by user name and password; the one-argument overload
        ' further down looks a vendor up by code.
        Assert.Equal("TC01", Repository.Vendors.GetVendor("titleco", "second").Code)
        Assert.True(Repository.Vendors.GetVendor(id).IsAuthenticated("second"))

        Dim changed = Repository.Vendors.GetVendor("TC01")
        changed.Name = "Title Company"
        Assert.True(Repository.Vendors.ChangeVendorInfo(changed))
        Assert.Equal("Title Company", Repository.Vendors.GetVendors().Single(Function(v) v.Id = id).Name)
        ' An unknown code returns a vendor whose Id is 0, not Nothing, so callers test the Id.
        Assert.Equal(0, Repository.Vendors.GetVendor("NOPE").Id)
    End Sub

End Class
