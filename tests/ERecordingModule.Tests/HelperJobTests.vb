''' <summary>
''' Jobs 3 and 27 to 29: the current clerk, validation, party names and contact text, the response
''' package and the module's helpers.
''' </summary>
Public Class HelperJobTests

    <Fact>
    Public Sub CurrentClerkIsSharedAndReplaceable()
        ' The sharing checks below do not depend on any particular field values passed to this
        ' constructor.
        Dim clerk As New BrateNoUser("clerk", 12, "Pat Clerk", String.Empty, 0, 3)
        Manager.BrateNoUser = clerk
        Assert.Same(clerk, Manager.BrateNoUser)
        ' Setting Nothing does not leave the slot empty. The next read yields a new user object,
        ' distinct from the one set before.
        Manager.BrateNoUser = Nothing
        Assert.NotNull(Manager.BrateNoUser)
        Assert.NotSame(clerk, Manager.BrateNoUser)
    End Sub

    <Fact>
    Public Sub PackageIsValidOnlyWhenEveryDocumentIsApproved()
        Dim reviewed As New ERecordDocument With {.Sequence = 1, .IsApproved = True}
        Dim pending As New ERecordDocument With {.Sequence = 2, .ActionItems = New List(Of IActionItem) From {New Domain.ActionItem With {.Title = "Fees are correct", .IsValidated = True}, New Domain.ActionItem With {.Title = "Labels are placed"}}}
        Dim package As New ERequestPackage(Date.Now) With {.PackageNumber = "V-1", .Package = New Package With {.Documents = New List(Of IERecordDocument) From {reviewed, pending}}}
        ' An error with a RejectionReasonId produces the "Package# … cannot be processed due to …"
        ' message.
        package.Status.Errors.Add(New RecordingError With {.Message = "grantor missing", .RejectionReasonId = 3})
        Assert.False(package.IsValid)
        ' The four messages cover the package error, the overall approval failure, the action item
        ' with IsValidated False, and the undecided document. The validated action item produces
        ' no message.
        Assert.Equal({"Package# V-1 cannot be processed due to grantor missing", "Documents within this Package are not approved.",
                      "The document @ index:2 has an invalid item (Action Labels are placed).", "The document @ index:2 has not been approved or disapproved."}, package.ValidityErrors.ToArray())
        ' Checking IsValid again leaves ValidityErrors at 4, so messages are not added twice
        ' across calls.
        Assert.False(package.IsValid)
        Assert.Equal(4, package.ValidityErrors.Count)
        pending.IsApproved = True
        ' Once every document is approved the package is valid, even though the grantor error is
        ' still in Status.Errors. A request with no Package at all is also valid.
        Assert.True(package.IsValid)
        Assert.True(New ERequestPackage(Date.Now).IsValid)

        Assert.False(New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.Sequence = 3}}}.IsValid)
        Dim approved As New ERequestPackage(Date.Now) With {.Package = New Package With {.Documents = New List(Of IERecordDocument) From {New ERecordDocument With {.IsApproved = True}}}}
        approved.Status.Errors.AddRange({New RecordingError With {.Message = "grantor missing", .RejectionReasonId = 3}, New RecordingError With {.Message = "note"}})
        ' For a package whose documents are all approved, IsValid removes the errors that carry a
        ' RejectionReasonId. Only the error without one ("note") remains.
        Assert.True(approved.IsValid)
        Assert.Equal({"note"}, approved.Status.Errors.Select(Function(e) e.Message).ToArray())
    End Sub

    <Fact>
    Public Sub ResponseAnswersTheRequestWithItsXmlAndVendor()
        Dim request As New ERequestPackage(5, New Date(2026, 9, 1, 15, 4, 5)) With {.Package = New Package With {.Number = "P-9"},
            .OriginalXmlRequest = "<PRIA_REQUEST><PACKAGE><REQUESTING_PARTY _City=""Dover"" _State=""DE"" _PostalCode=""19901"" /></PACKAGE></PRIA_REQUEST>"}
        Dim root = request.OriginalXmlRequest.ToXmlElements().Single()
        ' ConvertToLocation reads the _City, _State and _PostalCode attributes. County has no
        ' attribute here and stays Nothing.
        Dim location = root.Descendants("REQUESTING_PARTY").Single().ConvertToLocation()
        Assert.Equal({"Dover", "DE", "19901", Nothing}, {location.City, location.State, location.ZipCode, location.County})
        Dim response As New EResponsePackage With {.OriginalRequest = request, .Package = request.Package, .ePackageId = request.ePackageId, .DateTimeOf = request.DateTimeOf,
                                                   .ResponseType = TypeDefinition.ResponseType.Status, .Status = TypeDefinition.StatusType.Accepted, .ResponseXml = root}
        Assert.Equal("P-9", response.PackageNumber)
        ' DateTimeOfText uses a 12-hour clock with AM/PM, so 15:04:05 is shown as 03:04:05 PM.
        Assert.Equal(New Date(2026, 9, 1, 15, 4, 5).ToString("MM/dd/yyyy hh:mm:ss tt"), response.DateTimeOfText)
        ' A Nothing string still parses, as one placeholder element named DUMMY_XML.
        Assert.Equal("DUMMY_XML", CType(Nothing, String).ToXmlElements().Single().Name.LocalName)

        ' Hash gives a fixed 32-character lowercase hex digest for text and String.Empty for
        ' Nothing.
        Assert.Equal("5f933566e6a228758725650790720349", "password".Hash())
        Assert.Equal(String.Empty, CType(Nothing, String).Hash())
        Dim vendor = New eVendors With {.eVendorID = 4, .VendorCode = "TC01", .VendorName = "Title Co", .PaymentType = 2}.ToVendor()
        Assert.Equal({"4", "TC01", "Title Co"}, {vendor.Id.ToString(), vendor.Code, vendor.Name})
        ' ToVendor on Nothing still returns a vendor, with Id 0.
        Assert.Equal(0, CType(Nothing, eVendors).ToVendor().Id)
    End Sub

    <Fact>
    Public Sub PartyNameFollowsTheFormatAndCasingOptions()
        ' This class has no constructor that prepares the database, so this test does it itself.
        TestDatabase.EnsureReady()
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameFormat, "@OptionValue", "[last], [first] [middle]")
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameCasing, "@OptionValue", "yes")
        Dim party As New DocumentParty With {.FirstName = "Ann", .MiddleName = "B", .LastName = "Smith"}
        ' The template "[last], [first] [middle]" is filled in and then upper-cased because
        ' eRecordingNameCasing is set. An UnparsedName is trimmed and cased the same way.
        Assert.Equal("SMITH, ANN B", party.FullName)
        Assert.Equal("ACME TITLE", New DocumentParty With {.UnparsedName = " Acme Title "}.FullName)
        TestDatabase.Execute("DELETE FROM Options WHERE OptionKey = @OptionKey", "@OptionKey", Keys.Formatting.eRecordingNameCasing)
        ' With the casing option removed, names keep their case. With no middle name, "Smith, Ann"
        ' is returned with no trailing space.
        Assert.Equal("Smith, Ann", New DocumentParty With {.FirstName = "Ann", .LastName = "Smith"}.FullName)

        Assert.Equal("Contact: Ann Filer, Phone: 555-0100", New RequestingParty With {.ContactName = "Ann Filer", .ContactType = "Phone", .ContactValue = "555-0100"}.ContactDisplay)
        ' Without a ContactValue, the type and value part is left out, but the ", " separator
        ' stays.
        Assert.Equal("Contact: Ann Filer, ", New RequestingParty With {.ContactName = "Ann Filer", .ContactType = "Phone"}.ContactDisplay)
        ' PaddedVendor pads the unparsed name with spaces on the right: "Title Co" (8 characters)
        ' gains 8 spaces to reach 16. With no name it is empty.
        Assert.Equal("Title Co        ", New SubmittingParty With {.UnparsedName = "Title Co"}.PaddedVendor)
        Assert.Equal(String.Empty, New SubmittingParty().PaddedVendor)
    End Sub

End Class
