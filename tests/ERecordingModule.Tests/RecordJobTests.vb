''' <summary>
''' Jobs 13 and 15: a package's stored XML, and vendors with their login.
''' </summary>
Public Class RecordJobTests

    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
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
