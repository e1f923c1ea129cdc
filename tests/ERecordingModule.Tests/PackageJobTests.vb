Imports ERecordingModule.DataAccess
Imports ERecordingModule.TypeDefinition

''' <summary>
''' Jobs 4 to 8: intake, work lists, vendor retrieval, opening for viewing, and reset, void and purge.
''' </summary>
Public Class PackageJobTests

    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    ''' <summary>
    ''' This builds an unsaved request whose XML embeds the package number. The archive step later
    ''' checks the XML stored on save against it.
    ''' </summary>
    Private Shared Function NewRequest(ByVal number As String, ByVal vendorId As Integer, ByVal received As Date) As ERequestPackage
        Return New ERequestPackage(received) With {.PackageNumber = number, .OriginalXmlRequest = "<PRIA_REQUEST><PACKAGE>" & number & "</PACKAGE></PRIA_REQUEST>",
            .SubmittingParty = New SubmittingParty With {.Id = vendorId, .Code = "V" & vendorId}, .RequestingParty = New RequestingParty With {.UnparsedName = "Ann Filer"},
            .ReceivingParty = New ReceivingParty, .Package = New Package, .Status = New Status With {.Description = StatusType.Received}}
    End Function

    Private Shared Function NewVendor(ByVal code As String) As Integer
        ' AddVendor returns the new vendor id. The vendor code is what IsPackageNewSubmission and
        ' RetrievePackage match on.
        Return Repository.Vendors.AddVendor(New Vendor With {.Name = code & " Title", .Code = code, .PaymentType = 1, .Username = code, .Password = "x".Hash()})
    End Function

    ''' <summary>
    ''' This inserts an ePackage row directly, bypassing the repositories. A queueId of 0 stores
    ''' NULL in WorkflowTaskID, so the package belongs to no queue. QueueDateTime is set to the
    ''' received time.
    ''' </summary>
    Private Shared Function PackageRow(ByVal number As String, ByVal vendorId As Integer, ByVal status As StatusType, ByVal received As Date, Optional ByVal queueId As Integer = 0) As Integer
        Return TestDatabase.Execute("INSERT INTO ePackage (eVendorID, StatusID, PackageNumber, DateTimeReceived, WorkflowTaskID, QueueDateTime) VALUES (@eVendorID, @StatusID, @PackageNumber, @DateTimeReceived, @WorkflowTaskID, @QueueDateTime) SELECT SCOPE_IDENTITY()",
                                    "@eVendorID", vendorId, "@StatusID", CInt(status), "@PackageNumber", number, "@DateTimeReceived", received,
                                    "@WorkflowTaskID", If(queueId > 0, CObj(queueId), DBNull.Value), "@QueueDateTime", received)
    End Function

    <Fact>
    Public Sub IntakeSavesANewPackageOnceWithItsXml()
        Dim vendorId = NewVendor("IN01")
        ' A package number counts as new per vendor code. After saving, "IN-1" is no longer new
        ' for IN01 but is still new for another code.
        Assert.True(Repository.Packages.IsPackageNewSubmission("IN-1", "IN01"))
        Dim package = NewRequest("IN-1", vendorId, New Date(2026, 5, 4))
        Assert.True(Repository.Packages.SaveNewlySubmittedPackage(package))
        Assert.False(Repository.Packages.IsPackageNewSubmission("IN-1", "IN01"))
        Assert.True(Repository.Packages.IsPackageNewSubmission("IN-1", "OTHER"))
        Assert.True(Repository.Packages.IsPackageStatusReceived(package.ePackageId))
        Assert.Equal("IN-1", APackageProvider.GetPackageNumber(package.ePackageId))
        Assert.Equal(package.OriginalXmlRequest, Repository.PackageXML.GetXmlForPackage(package))

        package.OriginalXmlRequest = Nothing
        ' With OriginalXmlRequest cleared, ArchivePackage puts the stored XML back on the package.
        ' Its result supplies the file name and relative path saved next.
        Dim archive = Repository.History.ArchivePackage(package)
        Assert.Equal("<PRIA_REQUEST><PACKAGE>IN-1</PACKAGE></PRIA_REQUEST>", package.OriginalXmlRequest)
        Assert.True(Repository.Packages.SaveXmlFileInformation(package, archive))
        package.Status = New Status With {.Description = StatusType.Rejected, .Errors = New List(Of IRecordingError) From {New RecordingError With {.RejectionReasonId = 1, .Message = "unsigned"}}}
        Assert.True(Repository.Packages.SavePackage(package))
        Assert.False(Repository.Packages.IsPackageStatusReceived(package.ePackageId))
        Dim stored = Repository.Packages.RetrievePackageFromStorage(package.ePackageId)
        Assert.Equal({archive.FileName, archive.RelativePath, "IN01"}, {stored.XmlFileName, stored.XmlRelativePath, stored.SubmittingParty.Code})
        ' SavePackage returns False both for a request that was never stored and for an id with no
        ' row.
        Assert.False(Repository.Packages.SavePackage(New ERequestPackage(Date.Now)))
        Dim missing = NewRequest("IN-2", vendorId, Date.Now)
        missing.ePackageId = Integer.MaxValue
        Assert.False(Repository.Packages.SavePackage(missing))
    End Sub

    <Fact>
    Public Sub WorkListsFollowTheFilterAndLeaveOutOtherClerksCheckouts()
        Dim vendorId = NewVendor("WL01")
        Dim queueId = TestDatabase.Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", "Review", "@ReportSort", 1, "@Group", 1, "@Type", 2)
        ' Clerk 1 is assigned to the new queue. This assignment is what makes the queue filter
        ' authorized for that clerk.
        TestDatabase.Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@UserID, @TaskID, @DefaultView)", "@UserID", 1, "@TaskID", queueId, "@DefaultView", True)
        Dim inQueue = PackageRow("WL-1", vendorId, StatusType.Received, New Date(2026, 6, 10), queueId)
        Dim heldByOther = PackageRow("WL-2", vendorId, StatusType.Received, New Date(2026, 6, 11), queueId)
        Dim accepted = PackageRow("WL-3", vendorId, StatusType.Accepted, New Date(2026, 6, 12))
        Dim rejected = PackageRow("WL-4", vendorId, StatusType.Rejected, New Date(2026, 6, 13))
        Dim outOfRange = PackageRow("WL-5", vendorId, StatusType.Received, New Date(2025, 1, 1), queueId)
        TestDatabase.UseClerk(2)
        ' Clerk 2 checks out WL-2, so every one of clerk 1's lists below leaves it out.
        Repository.Checkouts.CheckOut(New ERequestPackage(heldByOther, Nothing))
        TestDatabase.UseClerk(1)
        Dim mine = {inQueue, heldByOther, accepted, rejected, outOfRange}
        ' The database is shared by all tests, so results are reduced to this test's five package
        ' ids before comparing.
        Dim listed = Function(packages As IEnumerable(Of IRequestPackage)) packages.Select(Function(p) p.ePackageId).Where(Function(id) mine.Contains(id)).ToArray()

        Dim queueFilter As New PackageFilter With {.Pending = True, .QueueId = queueId, .User = Manager.BrateNoUser}
        Assert.Equal(PackageFilterType.PendingInQueue, queueFilter.FilterType)
        Assert.True(queueFilter.IsAuthorized)
        ' A pending queue filter ignores dates, so the out-of-range package is listed with the
        ' in-queue one. The checked-out WL-2 is not.
        Assert.Equal({inQueue, outOfRange}, listed(Repository.Packages.GetPackagesForQueue(queueFilter)).OrderBy(Function(id) id).ToArray())
        Dim rangeFilter As New PackageFilter With {.Pending = True, .BeginRange = New Date(2026, 6, 1), .EndRange = New Date(2026, 6, 30)}
        ' A pending date-range filter keeps only WL-1 inside the range. WL-2 is excluded by the
        ' checkout and WL-5 by its date. With no queue or user, the filter is not authorized.
        Assert.Equal({inQueue}, listed(Repository.Packages.GetPackagesForQueue(rangeFilter)))
        Assert.False(rangeFilter.IsAuthorized)
        Assert.Equal({accepted}, listed(Repository.Packages.GetPackagesForQueue(New PackageFilter With {.Accepted = True})))
        Assert.Equal({rejected}, listed(Repository.Packages.GetPackagesForQueue(New PackageFilter With {.Rejected = True})))
        ' The expected order is oldest received first. Accepted and rejected packages, and the
        ' checked-out one, are absent.
        Assert.Equal({outOfRange, inQueue}, listed(Repository.Packages.GetAll(ProcessType.NoXML)))
        Assert.Equal(inQueue, Repository.Packages.GetSinglePackageForQueue(inQueue).ePackageId)

        ' Clerk 1 has two pending packages not held by anyone. Passing one of them as the current
        ' package lowers the count to 1.
        Assert.Equal(2, Repository.Packages.RetrievePendingPackageCount(1))
        Assert.Equal(1, Repository.Packages.RetrievePendingPackageCount(1, New ERequestPackage(inQueue, Nothing)))
        ' This is True for clerk 2, who holds the checkout, and False for an id with no packages.
        Assert.True(Repository.Packages.UserHasUncheckedPackages(2))
        Assert.False(Repository.Packages.UserHasUncheckedPackages(99))
        ' A user not assigned to the queue makes the same filter unauthorized.
        queueFilter.User = New BrateNoUser("clerk2", 2, "Clerk 2", "Recording", 1, 2)
        Assert.False(queueFilter.IsAuthorized)
    End Sub

    <Fact>
    Public Sub VendorGetsTheRecordedOrTheRejectedPackageOfAResubmission()
        Dim vendorId = NewVendor("RS01")
        Dim first = PackageRow("RS-1", vendorId, StatusType.Rejected, New Date(2026, 7, 1))
        ' SaveRejectionReason returns the id of the new reason. Linking it to the first row gives
        ' the rejected submission one rejection with its own text.
        TestDatabase.Execute("INSERT INTO ePackageRejections (ePackageID, eRejectionReasonID, eRejectionText) VALUES (@ePackageID, @eRejectionReasonID, @eRejectionText) SELECT SCOPE_IDENTITY()",
                             "@ePackageID", first, "@eRejectionReasonID", Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Illegible"}), "@eRejectionText", "page 3 illegible")
        Dim second = PackageRow("RS-1", vendorId, StatusType.Accepted, New Date(2026, 7, 2))
        TestDatabase.Execute("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", "@ePackageID", second, "@FullXML", "<PRIA_REQUEST/>")

        ' Both rows share number RS-1. RetrievePackage returns the accepted one, with its stored
        ' XML and the vendor name as the submitting party's UnparsedName.
        Dim recorded = Repository.Packages.RetrievePackage("RS-1", "RS01")
        Assert.Equal({second.ToString(), "<PRIA_REQUEST/>", "RS01 Title"}, {recorded.ePackageId.ToString(), recorded.OriginalXmlRequest, recorded.SubmittingParty.UnparsedName})
        ' RetrieveRejected returns the rejected row. Its rejection text becomes the only error
        ' message.
        Dim rejected = Repository.Packages.RetrieveRejected("RS-1", "RS01")
        Assert.Equal(first, rejected.ePackageId)
        Assert.Equal(StatusType.Rejected, rejected.Status.Description)
        Assert.Equal("page 3 illegible", rejected.Status.Errors.Single().Message)
        ' Matching also needs the vendor code, so another vendor's code finds nothing.
        Assert.Null(Repository.Packages.RetrievePackage("RS-1", "IN01"))
    End Sub

    <Fact>
    Public Sub ViewingRehydratesThroughTheHostAndSetsUpTheQueues()
        Dim id = PackageRow("VW-1", NewVendor("VW01"), StatusType.Received, Date.Now)
        ' The package is rebuilt through the conversion passed in and comes back marked
        ' rehydrated, with a queue manager already set.
        Dim package = Repository.Packages.GetSinglePackageForViewing(id, New Example.PackageConversion())
        Assert.True(package.IsRehydrated)
        Assert.Equal("VW-1", package.Package.Number)
        Assert.NotNull(package.QueueManager)
        package.QueueManager = Nothing
        Assert.Null(package.QueueManager)
        Assert.Equal("VW-1", APackageProvider.GetPackageNumber(id))
        Assert.Null(APackageProvider.GetPackageNumber(-1))
    End Sub

    <Fact>
    Public Sub ResetVoidAndPurgeUndoAPackage()
        Dim vendorId = NewVendor("RV01")
        Dim package = NewRequest("RV-1", vendorId, Date.Now)
        Repository.Packages.SaveNewlySubmittedPackage(package)
        package.Status = New Status With {.Description = StatusType.Rejected, .Errors = New List(Of IRecordingError) From {New RecordingError With {.RejectionReasonId = 1, .Message = "unsigned"}}}
        Repository.Packages.SavePackage(package)
        Repository.Images.SaveImage(New EmbeddedDocument With {.ePackageId = package.ePackageId, .DocumentSequence = 1, .Image = {1, 2, 3}})

        ' Reset returns the status it set, as an Integer. It removes the package's rejections and
        ' images and records a history entry titled ResetTitle.
        Assert.Equal(CInt(StatusType.Received), New ERecordingStateController().Reset(package))
        Assert.True(Repository.Packages.IsPackageStatusReceived(package.ePackageId))
        Assert.Empty(Repository.Rejections.GetRejectionsForPackage(package.ePackageId))
        Assert.Empty(Repository.Images.RetrievePackageImages(package.ePackageId))
        Assert.Equal(HistoricalRecord.ResetTitle, Repository.History.GetHistoricalRecord(package).Last().Title)

        package.Status = New Status With {.Description = StatusType.Accepted}
        Repository.Packages.SavePackage(package)
        Dim receiptId = TestDatabase.Execute("INSERT INTO Receipts (ReceiptNumber, ePackageID, Void) VALUES (@ReceiptNumber, @ePackageID, @Void) SELECT SCOPE_IDENTITY()", "@ReceiptNumber", "R-77", "@ePackageID", package.ePackageId, "@Void", False)
        ' Voiding the package's receipt marks that receipt Void and returns the package to
        ' Received.
        Repository.Packages.VoidedReceiptPackageProcess(receiptId)
        Assert.True(Repository.Packages.IsPackageStatusReceived(package.ePackageId))
        Using context = Repository.GetContext()
            Assert.True(context.Receipts.Single(Function(r) r.ReceiptID = receiptId).Void)
        End Using

        ' Purging removes the package row, its stored XML (read back as String.Empty) and its
        ' history.
        Repository.Packages.PurgePackage(package)
        Assert.Null(APackageProvider.GetPackageNumber(package.ePackageId))
        Assert.Equal(String.Empty, Repository.PackageXML.GetXmlForPackage(package))
        Assert.Empty(Repository.History.GetHistoricalRecord(package))
    End Sub
End Class
