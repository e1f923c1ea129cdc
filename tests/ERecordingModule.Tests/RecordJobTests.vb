''' <summary>
''' Jobs 11, 12, 13 and 15: history, the XML archive, a package's stored XML, and vendors with
''' their login.
''' </summary>
Public Class RecordJobTests

    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    <Fact>
    Public Sub HistoryIsKeptInOrderAndArchiveStoresTheXml()
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("HIST-1"), Date.Now) With {
            .PackageNumber = "HIST-1", .OriginalXmlRequest = "<PRIA_REQUEST><PACKAGE/></PRIA_REQUEST>",
            .SubmittingParty = New SubmittingParty With {.Code = "TC01"},
            .Status = New Status With {.Description = TypeDefinition.StatusType.Received}}
        Repository.History.CreateHistoricalRecord(package, TypeDefinition.StatusType.Received)
        Repository.History.CreateHistoricalRecord(New HistoricalRecord With {.ePackageId = package.ePackageId, .StatusId = 2, .UserId = 2, .Details = "looked fine"})
        Dim records = Repository.History.GetHistoricalRecord(package).ToList()
        Assert.Equal({HistoricalRecord.ReceivedTitle, HistoricalRecord.AcceptedTitle}, records.Select(Function(r) r.Title).ToArray())
        Assert.Equal({1, 2}, records.Select(Function(r) r.UserId).ToArray())
        Assert.Equal("looked fine", records(1).Details)

        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "erecording-tests-" & Guid.NewGuid().ToString("N"))
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", "resource_path", "@OptionValue", root)
        Try
            Dim archive = Repository.History.ArchivePackage(package)
            Assert.Equal("HIST-1_TC01.xml", archive.FileName)
            Assert.True(IO.File.Exists(archive.AbsolutePath))
            Assert.Equal(XElement.Parse(package.OriginalXmlRequest).ToString(), archive.Retrieve())
        Finally
            TestDatabase.Execute("DELETE FROM Options WHERE OptionKey = @OptionKey", "@OptionKey", "resource_path")
            If IO.Directory.Exists(root) Then IO.Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub StoredXmlBelongsToItsPackageAndIsRemoved()
        Dim first As New ERequestPackage(TestDatabase.NewPackageRow("XML-1"), Date.Now)
        Dim second As New ERequestPackage(TestDatabase.NewPackageRow("XML-2"), Date.Now)
        For Each package In {first, second}
            TestDatabase.Execute("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", "@ePackageID", package.ePackageId, "@FullXML", "<Package>" & package.ePackageId & "</Package>")
        Next
        Assert.Equal("<Package>" & second.ePackageId & "</Package>", Repository.PackageXML.GetXmlForPackage(second))
        Repository.PackageXML.RemoveXmlPackage(second)
        Assert.Equal(String.Empty, Repository.PackageXML.GetXmlForPackage(second))
        Assert.Equal("<Package>" & first.ePackageId & "</Package>", Repository.PackageXML.GetXmlForPackage(first))
    End Sub

    <Fact>
    Public Sub VendorLoginComparesThePasswordHash()
        Dim id = Repository.Vendors.AddVendor(New Vendor With {.Name = "Title Co", .Code = "TC01", .CustomerId = 40, .PaymentType = 1, .Username = "titleco", .Password = "first".Hash()})
        Assert.True(Repository.Vendors.AreVendorCredentialsValid("titleco", "first"))
        Assert.False(Repository.Vendors.AreVendorCredentialsValid("titleco", "wrong"))

        Assert.True(Repository.Vendors.ChangeVendorPassword("second", id))
        Assert.False(Repository.Vendors.AreVendorCredentialsValid("titleco", "first"))
        Assert.Equal("TC01", Repository.Vendors.GetVendor("titleco", "second").Code)
        Assert.True(Repository.Vendors.GetVendor(id).IsAuthenticated("second"))

        Dim changed = Repository.Vendors.GetVendor("TC01")
        changed.Name = "Title Company"
        Assert.True(Repository.Vendors.ChangeVendorInfo(changed))
        Assert.Equal("Title Company", Repository.Vendors.GetVendors().Single(Function(v) v.Id = id).Name)
        Assert.Equal(0, Repository.Vendors.GetVendor("NOPE").Id)
    End Sub

End Class
