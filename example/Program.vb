Imports System.Data.Common

''' <summary>
''' The host's part: installs the SQL Server stand-in, connects, sets the clerk and application id,
''' loads made-up reference rows, and prints what each job returns.
''' </summary>
Public Module Program

    ''' <summary>
    ''' The file store (option resource_path) of this run.
    ''' </summary>
    Private ReadOnly ResourceRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "erecording-example")

    Public Sub Main()
        SqlServer.SqlServerStandIn.Install()
        Repository.CreateConnectionString("county-sql", "eRecording")
        Repository.SetApplicationId("RecorderDesk")
        Manager.BrateNoUser = New BrateNoUser("pclerk", 1, "Pat Clerk", "Recording", 1, 7)
        Console.WriteLine("1 Connect: " & Repository.ConnectionInfo)

        SeedReferenceRows()

        Console.WriteLine("2 Provider registry: " & Repository.Status.GetType().FullName & ", " & Repository.Options.GetType().FullName)
        Console.WriteLine("3 Clerk: " & Manager.BrateNoUser.FullName & ", cash drawer option key " & Keys.eRecordingCashDrawer)

        Dim vendorId = Repository.Vendors.AddVendor(New Vendor With {.Name = "Title Co", .Code = "TC01", .CustomerId = 40, .PaymentType = 1, .Username = "titleco", .Password = "opening".Hash()})
        Dim otherVendorId = Repository.Vendors.AddVendor(New Vendor With {.Name = "Abstract Co", .Code = "AB02", .CustomerId = 41, .PaymentType = 1, .Username = "abstractco", .Password = "other".Hash()})
        Console.WriteLine("4 Intake: PKG-1001 from TC01 is new: " & Repository.Packages.IsPackageNewSubmission("PKG-1001", "TC01"))
        Dim package = NewSubmission("PKG-1001", vendorId, "TC01", Date.Now)
        Repository.Packages.SaveNewlySubmittedPackage(package)
        Dim packageId = package.ePackageId
        Console.WriteLine("4 Intake: saved as package " & packageId & "; new again: " & Repository.Packages.IsPackageNewSubmission("PKG-1001", "TC01") &
                          ", from AB02: " & Repository.Packages.IsPackageNewSubmission("PKG-1001", "AB02") & "; received: " & Repository.Packages.IsPackageStatusReceived(packageId))
        Dim intakeArchive = Repository.History.ArchivePackage(package)
        Repository.Packages.SaveXmlFileInformation(package, intakeArchive)
        Console.WriteLine("4 Intake: XML archived as " & Repository.Packages.RetrievePackageFromStorage(packageId).XmlFileName)

        Dim queueId = Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", "Review", "@ReportSort", 1, "@Group", 1, "@Type", 2)
        Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@UserID, @TaskID, @DefaultView)", "@UserID", 1, "@TaskID", queueId, "@DefaultView", True)
        Execute("INSERT INTO WorkflowSchemaTasks (WorkflowSchemaID, TaskID) VALUES (@WorkflowSchemaID, @TaskID)", "@WorkflowSchemaID", 1, "@TaskID", queueId)
        Dim inQueue = NewSubmission("PKG-2001", otherVendorId, "AB02", Date.Now.AddDays(-1))
        Repository.Packages.SaveNewlySubmittedPackage(inQueue)
        Dim heldByOther = NewSubmission("PKG-2002", otherVendorId, "AB02", Date.Now.AddDays(-1))
        Repository.Packages.SaveNewlySubmittedPackage(heldByOther)
        Dim lastYear = NewSubmission("PKG-2003", otherVendorId, "AB02", Date.Now.AddYears(-1))
        Repository.Packages.SaveNewlySubmittedPackage(lastYear)
        For Each queued In {inQueue, heldByOther, lastYear}
            Execute("UPDATE ePackage SET WorkflowTaskID = @WorkflowTaskID, QueueDateTime = @QueueDateTime WHERE ePackageID = @ePackageID", "@WorkflowTaskID", queueId, "@QueueDateTime", queued.DateTimeOf.Value, "@ePackageID", queued.ePackageId)
        Next
        Manager.BrateNoUser = New BrateNoUser("jdoe", 2, "Jo Doe", "Recording", 1, 8)
        Repository.Checkouts.CheckOut(heldByOther)
        Manager.BrateNoUser = New BrateNoUser("pclerk", 1, "Pat Clerk", "Recording", 1, 7)
        Dim queueFilter As New PackageFilter With {.Pending = True, .QueueId = queueId, .User = Manager.BrateNoUser, .BeginRange = Date.Today.AddDays(-7), .EndRange = Date.Today.AddDays(1)}
        Console.WriteLine("5 Work lists: " & queueFilter.FilterType.ToString() & " authorized " & queueFilter.IsAuthorized & ": " & String.Join(", ", Repository.Packages.GetPackagesForQueue(queueFilter).Select(Function(p) p.PackageNumber)) &
                          "; all pending: " & String.Join(", ", Repository.Packages.GetAll(ERecordingModule.TypeDefinition.ProcessType.NoXML).Select(Function(p) p.PackageNumber)) &
                          "; pending in my queues: " & Repository.Packages.RetrievePendingPackageCount(1) & "; Jo has packages checked out: " & Repository.Packages.UserHasUncheckedPackages(2))

        Dim rejectedFirst = NewSubmission("PKG-3001", vendorId, "TC01", Date.Now.AddDays(-3))
        Repository.Packages.SaveNewlySubmittedPackage(rejectedFirst)
        Dim illegible = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Illegible", .SortOrder = 2})
        rejectedFirst.Status = New Status With {.Description = ERecordingModule.TypeDefinition.StatusType.Rejected, .Errors = New List(Of IRecordingError) From {New RecordingError With {.RejectionReasonId = illegible, .Message = "page 3 illegible"}}}
        Repository.Packages.SavePackage(rejectedFirst)
        Dim resubmitted = NewSubmission("PKG-3001", vendorId, "TC01", Date.Now)
        Repository.Packages.SaveNewlySubmittedPackage(resubmitted)
        resubmitted.Status = New Status With {.Description = ERecordingModule.TypeDefinition.StatusType.Accepted}
        Repository.Packages.SavePackage(resubmitted)
        Dim recorded = Repository.Packages.RetrievePackage("PKG-3001", "TC01")
        Dim rejected = Repository.Packages.RetrieveRejected("PKG-3001", "TC01")
        Console.WriteLine("6 Vendor retrieval: recorded PKG-3001 is package " & recorded.ePackageId & " with " & recorded.OriginalXmlRequest.Length & " characters of XML; rejected one is package " &
                          rejected.ePackageId & ": " & String.Join(", ", rejected.Status.Errors.Select(Function(e) e.Message)))

        Dim viewed = Repository.Packages.GetSinglePackageForViewing(inQueue.ePackageId, New PackageConversion())
        Console.WriteLine("7 Open for viewing: " & DataAccess.APackageProvider.GetPackageNumber(viewed.ePackageId) & " rehydrated " & viewed.IsRehydrated & ", queue manager " & (viewed.QueueManager IsNot Nothing))

        Console.WriteLine("8 Reset: PKG-3001 (rejected) back to status " & New ERecordingStateController().Reset(rejectedFirst) & "; rejections left: " & Repository.Rejections.GetRejectionsForPackage(rejectedFirst.ePackageId).Count())
        Dim receiptId = Execute("INSERT INTO Receipts (ReceiptNumber, ePackageID, Void) VALUES (@ReceiptNumber, @ePackageID, @Void) SELECT SCOPE_IDENTITY()", "@ReceiptNumber", "R-1", "@ePackageID", resubmitted.ePackageId, "@Void", False)
        Repository.Packages.VoidedReceiptPackageProcess(receiptId)
        Console.WriteLine("8 Void: receipt R-1 voided, its package is received again: " & Repository.Packages.IsPackageStatusReceived(resubmitted.ePackageId))
        Repository.Packages.PurgePackage(lastYear)
        Console.WriteLine("8 Purge: PKG-2003 left in storage: " & (DataAccess.APackageProvider.GetPackageNumber(lastYear.ePackageId) IsNot Nothing))

        Console.WriteLine("9 Status: package " & packageId & " is " & Repository.Status.GetPackageStatus(packageId).Description.ToString())

        Repository.Checkouts.CheckOut(package)
        Dim state = Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package)
        Console.WriteLine("10 Checkout: held by " & state.User.FullName & " on " & state.Workstation & " until " & state.Expiration.ToString("g"))
        Manager.BrateNoUser = New BrateNoUser("jdoe", 2, "Jo Doe", "Recording", 1, 8)
        Console.WriteLine("10 Checkout: another clerk can access: " & Repository.Checkouts.CanAccess(package))
        Try
            Repository.Checkouts.CheckOut(package)
        Catch ex As InvalidOperationException
            Console.WriteLine("10 Checkout: refused: " & ex.Message)
        End Try
        Manager.BrateNoUser = New BrateNoUser("pclerk", 1, "Pat Clerk", "Recording", 1, 7)
        Repository.Checkouts.CheckIn(package)
        Console.WriteLine("10 Checkout: after check-in, free: " & Repository.Checkouts.CanAccess(package))

        Repository.History.CreateHistoricalRecord(package, ERecordingModule.TypeDefinition.StatusType.Received)
        Repository.History.CreateHistoricalRecord(New HistoricalRecord With {.ePackageId = packageId, .StatusId = 2, .UserId = 2, .Details = "checked by Jo"})
        Console.WriteLine("11 History: " & String.Join("; ", Repository.History.GetHistoricalRecord(package).Select(Function(r) r.Title & " by user " & r.UserId)))
        package.Status = New Status With {.Description = ERecordingModule.TypeDefinition.StatusType.Accepted}
        Dim archive = Repository.History.ArchivePackage(package)
        Console.WriteLine("12 XML archive: stored " & archive.AbsolutePath & ", reads back " & archive.Retrieve())
        PackageFileArchive.Move(New ePackage With {.ePackageID = packageId, .StatusID = 4, .XMLFileName = archive.FileName, .XMLRelativePath = archive.RelativePath}, PackageFileArchive.FileProcessType.OverturnStatus)
        package.Status.Description = ERecordingModule.TypeDefinition.StatusType.Rejected
        Dim rejectedArchive As New PackageFileArchive(package)
        Console.WriteLine("12 XML archive: moved to " & rejectedArchive.AbsolutePath & ", accepted copy left: " & IO.File.Exists(archive.AbsolutePath))
        rejectedArchive.Delete()
        Console.WriteLine("12 XML archive: after delete, exists: " & IO.File.Exists(rejectedArchive.AbsolutePath))
        Console.WriteLine("13 Stored XML: " & Repository.PackageXML.GetXmlForPackage(package))

        Dim unsigned = Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Not signed", .SortOrder = 1})
        Repository.Rejections.SaveRejectionReason(New RecordingError With {.Message = "Old form", .IsActive = False})
        Console.WriteLine("14 Rejections: active reasons " & String.Join(", ", Repository.Rejections.GetRejectionReasons(ERecordingModule.TypeDefinition.ValidationFilterType.SortedActive).Select(Function(r) r.Message)))
        Repository.Rejections.SavePackageRejections(package, New Status With {.Errors = New List(Of IRecordingError) From {New RecordingError With {.RejectionReasonId = unsigned, .Message = "page 2 unsigned", .PRIADocumentIndex = 1}}})
        Console.WriteLine("14 Rejections: package " & packageId & ": " & String.Join(", ", Repository.Rejections.GetRejectionsForPackage(packageId).Select(Function(r) Repository.Rejections.GetRejectionReason(r.RejectionReasonId).Message & " (" & r.Message & ")")))

        Repository.Vendors.ChangeVendorPassword("s3cret", vendorId)
        Console.WriteLine("15 Vendors: " & String.Join(", ", Repository.Vendors.GetVendors().Select(Function(v) v.Code & " " & v.Name)) &
                          "; login with the new password: " & Repository.Vendors.AreVendorCredentialsValid("titleco", "s3cret") &
                          ", with a wrong one: " & Repository.Vendors.AreVendorCredentialsValid("titleco", "guess"))

        Console.WriteLine("16 Instruments: " & String.Join(", ", Repository.Instruments.GetInstrumentTypes().Select(Function(i) i.Code & " " & i.Name)) &
                          "; labels defined for WD: " & Repository.Instruments.FindInstrumentLabelsDefined(Repository.Instruments.FindInstrumentTypeByCode("WD").Id))

        Console.WriteLine("17 Options: cash drawer " & Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingCashDrawer) &
                          ", resource path " & Repository.Options.GetValueFromOptions("resource_path"))
        Repository.Options.ChangeOptionsValue("no", Keys.eRecordingAllowResetPackage)
        Console.WriteLine("17 Options: allow reset changed to " & Repository.Options.GetValueFromOptions(Keys.eRecordingAllowResetPackage))
        Repository.Options.DeleteOptionRow(Keys.eRecordingAllowResetPackage)
        Console.WriteLine("17 Options: after delete, as a number with its default: " & Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingAllowResetPackage))
        Console.WriteLine("17 Options: enabled workflow steps " & String.Join(", ", Repository.Options.GetWorkflowEnabledSteps().Select(Function(s) s.StepOrder & " " & s.ClassInstanceName)))

        Dim recordedQueueId = Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", "Recorded", "@ReportSort", 99, "@Group", 9, "@Type", 2)
        Execute("INSERT INTO WorkflowSchemaTasks (WorkflowSchemaID, TaskID) VALUES (@WorkflowSchemaID, @TaskID)", "@WorkflowSchemaID", 1, "@TaskID", recordedQueueId)
        For Each item In {("Fees are correct", 1), ("Helper images match", 2)}
            Dim itemId = Execute("INSERT INTO ActionItems (Title, Active, Sort, Type) VALUES (@Title, @Active, @Sort, @Type) SELECT SCOPE_IDENTITY()", "@Title", item.Item1, "@Active", True, "@Sort", item.Item2, "@Type", item.Item2)
            Execute("INSERT INTO WorkflowTaskActionItems (TaskID, ActionItemID) VALUES (@TaskID, @ActionItemID)", "@TaskID", queueId, "@ActionItemID", itemId)
        Next
        Console.WriteLine("18 Review checklist: queue Review: " & String.Join(", ", Repository.ValidationActions.GetAllItemsByQueue(queueId, True).Select(Function(a) a.Title)) &
                          "; default: " & String.Join(", ", Repository.ValidationActions.GetDefaultItemsForDocument().Select(Function(a) a.Title)) &
                          "; with helper images: " & String.Join(", ", Repository.ValidationActions.GetItemsForDocumentWithHelper().Select(Function(a) a.Title)))

        Dim deed = NewSubmission("PKG-4001", vendorId, "TC01", Date.Now)
        deed.Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.InstrumentCode = "WD"}}}
        Repository.Packages.SaveNewlySubmittedPackage(deed)
        Repository.Workflows.InitializeQueueManagerForPackage(deed)
        Console.WriteLine("19 Queues: PKG-4001 starts in " & deed.QueueManager.CurrentQueue.Name & " with " & String.Join(", ", deed.QueueManager.CurrentItemsAvailable.Single().ActionItems.Select(Function(a) a.Title)) &
                          "; Pat may work it: " & Repository.Workflows.IsUserAuthorizedForQueue(queueId, 1) & ", Jo: " & Repository.Workflows.IsUserAuthorizedForQueue(queueId, 2) &
                          "; Pat's queues: " & String.Join(", ", Repository.Workflows.GetUsersQueues(Manager.BrateNoUser).Select(Function(q) q.Name)) & ", default " & Repository.Workflows.UsersDefaultQueue(Manager.BrateNoUser).Name)

        Dim moving = NewSubmission("PKG-3901", vendorId, "TC01", Date.Now)
        moving.Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.InstrumentCode = "WD"}}}
        Repository.Packages.SaveNewlySubmittedPackage(moving)
        Repository.Workflows.InitializeQueueManagerForPackage(moving)
        moving.QueueManager.MoveToNextQueue()
        Console.WriteLine("19 Queues: PKG-3901 moved on to " & moving.QueueManager.CurrentQueue.Name & " (queue " & CType(moving, IRequestPackage).CurrentQueueId & ")")

        For Each [step] In {"RejectPackage", "CreateReceipt", "ChangeStatus", "ArchiveXML", "CloseTab"}.Select(Function(name, i) (name, i + 1))
            Dim stepId = Execute("INSERT INTO WorkflowSteps (Name, ClassInstanceName, IsUserDefined) VALUES (@Name, @ClassInstanceName, @IsUserDefined) SELECT SCOPE_IDENTITY()", "@Name", [step].name, "@ClassInstanceName", "ERecordingModule.Workflow." & [step].name, "@IsUserDefined", False)
            Execute("INSERT INTO WorkflowTaskSteps (TaskID, StepID, StepOrder, Enabled) VALUES (@TaskID, @StepID, @StepOrder, @Enabled)", "@TaskID", queueId, "@StepID", stepId, "@StepOrder", [step].Item2, "@Enabled", True)
        Next
        Dim controller As New ERecordingStateController With {
            .CreateReceiptCallback = Function(e)
                                         Console.WriteLine("20 Run the workflow: event receipt needed for " & e.RequestPackage.PackageNumber & ", cash drawer " & e.CashDrawer & ", department " & e.Department)
                                         Return True
                                     End Function,
            .SendStatusCallback = Sub(e) Console.WriteLine("20 Run the workflow: event status of " & e.Item.PackageNumber & " is " & e.Item.Status.Description.ToString()),
            .CloseTabCallback = Sub() Console.WriteLine("20 Run the workflow: event close tab")}
        Console.WriteLine("20 Run the workflow: PKG-4001 " & controller.Process(deed).ToString() & ", archived as " & deed.XmlFileName)
        Dim faulty = NewSubmission("PKG-4002", vendorId, "TC01", Date.Now)
        faulty.Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.InstrumentCode = "WD"}}}
        Repository.Packages.SaveNewlySubmittedPackage(faulty)
        Repository.Workflows.InitializeQueueManagerForPackage(faulty)
        faulty.Status.Errors.Add(New RecordingError With {.RejectionReasonId = unsigned, .Message = "grantor did not sign"})
        Console.WriteLine("20 Run the workflow: PKG-4002 with an error " & controller.Process(faulty).ToString() & ", status " & faulty.Status.Description.ToString())
        controller.CreateReceiptCallback = Function(e) As Boolean
                                               Throw New InvalidOperationException("the cash drawer is closed")
                                           End Function
        Dim unpaid = NewSubmission("PKG-4003", vendorId, "TC01", Date.Now)
        unpaid.Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.InstrumentCode = "WD"}}}
        Repository.Packages.SaveNewlySubmittedPackage(unpaid)
        Repository.Workflows.InitializeQueueManagerForPackage(unpaid)
        Console.WriteLine("20 Run the workflow: PKG-4003 " & controller.Process(unpaid).ToString() & ": " & controller.Messages.Last() & "; status stays " & unpaid.Status.Description.ToString())

        Dim recordedPackage = NewSubmission("PKG-5001", vendorId, "TC01", Date.Now)
        recordedPackage.Package = New Package With {.Documents = New List(Of IERecordDocument)}
        Repository.Packages.SaveNewlySubmittedPackage(recordedPackage)
        Dim recordingFee = Execute("INSERT INTO FeeItems (Name) VALUES (@Name) SELECT SCOPE_IDENTITY()", "@Name", "Recording Fee")
        For sequence = 1 To 2
            Dim documentId = RecordDocument("2026-00" & sequence, sequence + 1)
            If sequence = 1 Then
                For Each amount In {-25D, -4.5D}
                    Execute("INSERT INTO Transactions (DocumentID, FeeItemID, Amount, PaymentType, Void) VALUES (@DocumentID, @FeeItemID, @Amount, @PaymentType, @Void) SELECT SCOPE_IDENTITY()",
                            "@DocumentID", documentId, "@FeeItemID", recordingFee, "@Amount", amount, "@PaymentType", "charge", "@Void", False)
                Next
            End If
            Dim document As New ERecordDocument With {.Id = documentId, .Sequence = sequence, .InstrumentCode = "WD"}
            document.EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.ePackageId = recordedPackage.ePackageId, .DocumentSequence = sequence, .DocumentType = ERecordingModule.TypeDefinition.EmbeddedDocumentType.Primary})
            recordedPackage.Package.Documents.Add(document)
        Next
        Repository.Documents.CreatePackageDocumentRelationship(recordedPackage)
        Dim recordedDocuments = Repository.Documents.GetPackageDocuments(recordedPackage.ePackageId).ToList()
        Console.WriteLine("21 Original documents: " & String.Join("; ", recordedDocuments.Select(Function(d) d.Number & " book " & d.Instrument.Book & " page " & d.Instrument.Page & ", " & d.Images.Count() & " page images, fees " & d.TotalAmount().ToString("0.00"))) &
                          "; department " & Repository.Documents.GetDepartment(Nothing))

        Repository.Endorsements.CreateEndorsementsForPackage(recordedPackage, recordedDocuments)
        Console.WriteLine("22 Endorsements: " & String.Join("; ", recordedPackage.Package.Documents.Select(Function(d) d.RecordingEndorsement).Select(Function(e) e.InstrumentNumber & " Book " & e.Volume & " Page " & e.VolumePage & ", " & e.Pages & " pages, receipt " & e.ReceiptNumber & ", recorded " & e.DateTimeRecordedText & ", total " & e.TotalAmount.ToString("0.00"))))

        Repository.Images.SaveImage(New EmbeddedDocument With {.ePackageId = packageId, .DocumentSequence = 1, .DocumentType = ERecordingModule.TypeDefinition.EmbeddedDocumentType.Primary, .EncodedFile = Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("scanned page"))})
        Dim storedImage = Repository.Images.RetrievePackageImages(packageId).Single()
        Console.WriteLine("23 Images: package " & packageId & " image " & storedImage.Id & " of document " & storedImage.DocumentSequence & " decodes to '" & Text.Encoding.ASCII.GetString(storedImage.Image) & "'")
        Repository.Images.RemovePackageImages("PKG-1001")
        Console.WriteLine("23 Images: after removal: " & Repository.Images.RetrievePackageImages(packageId).Count())

        Dim merger As New ERecordingModule.Domain.BrateNo.DocumentRecordingMerger
        merger.Merge(recordedPackage)
        For Each document In recordedPackage.Package.Documents
            Dim tiffPath = IO.Path.Combine(ResourceRoot, "merged-" & document.Sequence & ".tif")
            IO.File.WriteAllBytes(tiffPath, Convert.FromBase64String(document.EmbeddedFile.PrimaryImage.EncodedFile))
            Using tiff = Drawing.Image.FromFile(tiffPath)
                Console.WriteLine("24 Merge: document " & document.Sequence & " is a TIFF of " & tiff.GetFrameCount(Drawing.Imaging.FrameDimension.Page) & " pages: " & tiffPath)
            End Using
        Next

        Dim receiptNumberId = Execute("INSERT INTO Receipts (ReceiptNumber, Void) VALUES (@ReceiptNumber, @Void) SELECT SCOPE_IDENTITY()", "@ReceiptNumber", "R-5001", "@Void", False)
        recordedPackage.Package.Receipt = receiptNumberId
        Repository.Receipts.RecordPackageId(recordedPackage)
        Console.WriteLine("25 Receipts: PKG-5001 has receipt " & CType(Repository.Receipts.GetPackageReceipt(recordedPackage.ePackageId), Receipt).ReceiptNumber)

        Execute("INSERT INTO FeeStructures (InstrumentID, Amount, PublicTrustTax) VALUES (@InstrumentID, @Amount, @PublicTrustTax) SELECT SCOPE_IDENTITY()", "@InstrumentID", 1, "@Amount", 12.5D, "@PublicTrustTax", True)
        Execute("INSERT INTO FeeInputs (Code, PRIAName) VALUES (@Code, @PRIAName) SELECT SCOPE_IDENTITY()", "@Code", "PGS", "@PRIAName", "PageCount")
        Console.WriteLine("26 Fees and taxes: document 2026-001 fees " & String.Join(", ", Repository.Transactions.GetAllTransactions(recordedDocuments(0).Id).Select(Function(f) f.Name & " " & f.Amount.ToString("0.00"))) &
                          "; public trust tax WD " & recordedPackage.Package.Documents(0).PublicTrustTaxAmount.ToString("0.00") & ", REL " & New ERecordDocument With {.InstrumentCode = "REL"}.PublicTrustTaxAmount.ToString("0.00") &
                          "; fee input PageCount has code " & New DocumentFeeInput With {.Name = "PageCount"}.FeeCode)

        Dim review As New ERequestPackage(Date.Now) With {.PackageNumber = "PKG-6001", .Package = New Package With {.Documents = New List(Of IERecordDocument) From {
            New ERecordDocument With {.Sequence = 1, .IsApproved = True},
            New ERecordDocument With {.Sequence = 2, .ActionItems = New List(Of IActionItem) From {New Domain.ActionItem With {.Title = "Fees are correct", .IsValidated = True}, New Domain.ActionItem With {.Title = "Labels are placed"}}}}}}
        Console.WriteLine("27 Validation: PKG-6001 valid " & review.IsValid & ": " & String.Join(" | ", review.ValidityErrors))
        Dim approvedReview As New ERequestPackage(Date.Now) With {.PackageNumber = "PKG-6002", .Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.Sequence = 1, .IsApproved = True}}}}
        Console.WriteLine("27 Validation: PKG-6002 with every document approved valid " & approvedReview.IsValid)

        Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameFormat, "@OptionValue", "[last], [first] [middle]")
        Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameCasing, "@OptionValue", "yes")
        Console.WriteLine("28 Party names: " & New DocumentParty With {.FirstName = "Ann", .MiddleName = "B", .LastName = "Smith"}.FullName & "; " & New DocumentParty With {.UnparsedName = "Acme Title LLC"}.FullName &
                          "; " & New RequestingParty With {.ContactName = "Ann Filer", .ContactType = "Phone", .ContactValue = "555-0100"}.ContactDisplay & "; vendor [" & New SubmittingParty With {.UnparsedName = "Title Co"}.PaddedVendor & "]")

        Dim requestXml = "<PRIA_REQUEST><PACKAGE><REQUESTING_PARTY _City=""Dover"" _State=""DE"" _PostalCode=""19901"" /></PACKAGE></PRIA_REQUEST>"
        Dim root = requestXml.ToXmlElements().Single()
        Dim location = root.Descendants("REQUESTING_PARTY").Single().ConvertToLocation()
        deed.Package.Number = deed.PackageNumber
        Dim response As New EResponsePackage With {.OriginalRequest = deed, .Package = deed.Package, .ePackageId = deed.ePackageId, .ResponseType = ERecordingModule.TypeDefinition.ResponseType.Status,
                                                   .Status = deed.Status.Description, .ResponseXml = root}
        Console.WriteLine("29 Response package: " & response.ResponseType.ToString() & " for " & response.PackageNumber & " (" & response.Status.ToString() & ") at " & response.DateTimeOfText &
                          "; requesting party in " & location.City & ", " & location.State & " " & location.ZipCode & "; hash of 'password' " & "password".Hash())
    End Sub

    ''' <summary>
    ''' A received package as the host builds it from a vendor's request.
    ''' </summary>
    Private Function NewSubmission(ByVal number As String, ByVal vendorId As Integer, ByVal vendorCode As String, ByVal received As Date) As ERequestPackage
        Return New ERequestPackage(received) With {.PackageNumber = number, .OriginalXmlRequest = "<PRIA_REQUEST><PACKAGE><NUMBER>" & number & "</NUMBER></PACKAGE></PRIA_REQUEST>",
            .SubmittingParty = New SubmittingParty With {.Id = vendorId, .Code = vendorCode}, .RequestingParty = New RequestingParty With {.UnparsedName = "Ann Filer"},
            .ReceivingParty = New ReceivingParty, .Package = New Package, .Status = New Status With {.Description = ERecordingModule.TypeDefinition.StatusType.Received}}
    End Function

    ''' <summary>
    ''' A document as the county's recording system records it: its instrument and a page image
    ''' file for each page under resource_path; returns its id.
    ''' </summary>
    Private Function RecordDocument(ByVal number As String, ByVal pages As Integer) As Integer
        Dim documentId = Execute("INSERT INTO Documents (Number, InstrumentID, CreatedByName, Pages, ReceiptNumber, ReceiptID, RecordedDate) VALUES (@Number, @InstrumentID, @CreatedByName, @Pages, @ReceiptNumber, @ReceiptID, @RecordedDate) SELECT SCOPE_IDENTITY()",
                                 "@Number", number, "@InstrumentID", 1, "@CreatedByName", "Pat Clerk", "@Pages", pages, "@ReceiptNumber", "R-5001", "@ReceiptID", 1, "@RecordedDate", Date.Now)
        Execute("INSERT INTO DocInstruments (DocumentID, Book, Page, VolCert) VALUES (@DocumentID, @Book, @Page, @VolCert) SELECT SCOPE_IDENTITY()", "@DocumentID", documentId, "@Book", "812", "@Page", CStr(40 + documentId), "@VolCert", "")
        IO.Directory.CreateDirectory(IO.Path.Combine(ResourceRoot, "pages"))
        For page = 1 To pages
            Dim fileName = number & "-" & page & ".png"
            Using bitmap As New Drawing.Bitmap(320, 200), graphics = Drawing.Graphics.FromImage(bitmap)
                graphics.Clear(Drawing.Color.White)
                graphics.DrawString("Document " & number & ", page " & page & " of " & pages, Drawing.SystemFonts.DefaultFont, Drawing.Brushes.Black, 10, 10)
                graphics.DrawRectangle(Drawing.Pens.Black, 5, 5, 309, 189)
                bitmap.Save(IO.Path.Combine(ResourceRoot, "pages", fileName), Drawing.Imaging.ImageFormat.Png)
            End Using
            Execute("INSERT INTO Images (DocumentID, RelativePath, FileName, PageNumber) VALUES (@DocumentID, @RelativePath, @FileName, @PageNumber) SELECT SCOPE_IDENTITY()", "@DocumentID", documentId, "@RelativePath", "pages", "@FileName", fileName, "@PageNumber", page)
        Next
        Return documentId
    End Function

    ''' <summary>
    ''' Statuses, users, an instrument type and the options a run reads.
    ''' </summary>
    Private Sub SeedReferenceRows()
        For Each status In {1, 2, 4, 5, 6}
            Execute("INSERT INTO ePackageStatus (StatusID, Description) VALUES (@StatusID, @Description)", "@StatusID", status, "@Description", CType(status, ERecordingModule.TypeDefinition.StatusType).ToString())
        Next
        Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@UserID, @UserName, @FullName, @CashDrawerID)", "@UserID", 1, "@UserName", "pclerk", "@FullName", "Pat Clerk", "@CashDrawerID", 7)
        Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@UserID, @UserName, @FullName, @CashDrawerID)", "@UserID", 2, "@UserName", "jdoe", "@FullName", "Jo Doe", "@CashDrawerID", 8)
        Execute("INSERT INTO Instruments (Code, Name, Active, eRecord, HasLabelsDefined, WorkflowSchemaID) VALUES (@Code, @Name, @Active, @eRecord, @HasLabelsDefined, @WorkflowSchemaID)",
                "@Code", "WD", "@Name", "Warranty Deed", "@Active", True, "@eRecord", True, "@HasLabelsDefined", True, "@WorkflowSchemaID", 1)
        For Each [option] In {({Keys.eRecordingCashDrawer, "7"}), ({Keys.eRecordingDepartment, "1"}), ({Keys.BrateNoResourcePath, ResourceRoot}), ({Keys.eRecordingAllowResetPackage, "yes"})}
            Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", [option](0), "@OptionValue", [option](1))
        Next
    End Sub

    ''' <summary>
    ''' One parameterized statement on the module's connection; returns its scalar (the identity).
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal ParamArray namesAndValues As Object()) As Integer
        Using connection = DbProviderFactories.GetFactory("System.Data.SqlClient").CreateConnection()
            connection.ConnectionString = Repository.ConnectionInfo
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                For i = 0 To namesAndValues.Length - 1 Step 2
                    Dim parameter = command.CreateParameter()
                    parameter.ParameterName = CStr(namesAndValues(i))
                    parameter.Value = namesAndValues(i + 1)
                    command.Parameters.Add(parameter)
                Next
                Return Convert.ToInt32(If(command.ExecuteScalar(), 0))
            End Using
        End Using
    End Function
End Module

''' <summary>
''' The host's conversion of a stored package for viewing: gives it its package body.
''' </summary>
Public Class PackageConversion
    Implements IConversionController

    Public Sub Rehydrate(ByRef request As IRequestPackage) Implements IConversionController.Rehydrate
        request.Package = New Package With {.Number = request.PackageNumber, .Documents = New List(Of IERecordDocument)}
        request.IsRehydrated = True
    End Sub
End Class
