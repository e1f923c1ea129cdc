Imports System.Data.Metadata.Edm

''' <summary>
''' Jobs 1, 2, 9, 10, 16 and 17 through the module's registry on the SQL Server stand-in.
''' </summary>
Public Class StoreJobTests

    ''' <summary>
    ''' The shared setup runs once, and the current clerk goes back to 1 for each test.
    ''' </summary>
    Public Sub New()
        TestDatabase.EnsureReady()
        TestDatabase.UseClerk(1)
    End Sub

    <Fact>
    Public Sub ConnectFillsTheTemplatesAndLoadsTheModel()
        ' EnsureReady used the overload without credentials, which gives integrated security, with
        ' multiple active result sets switched on.
        Assert.Equal("Data Source=test-sql;Initial Catalog=eRecordingTests;Integrated Security=True;MultipleActiveResultSets=True", Repository.ConnectionInfo)
        Assert.Equal("Tests", Repository.ApplicationId)
        ' Both overloads are tried for each server. The loop ends on the test server so that later
        ' tests connect where the rows live; reversing the list would leave them pointed at the
        ' other server.
        For Each server In {"other-sql", "test-sql"}
            Repository.CreateConnectionString(server, "eRecordingTests", "clerk", "pw")
            Assert.StartsWith("Data Source=" & server & ";", Repository.ConnectionInfo)
            Repository.CreateConnectionString(server, "eRecordingTests")
            Assert.StartsWith("Data Source=" & server & ";", Repository.ConnectionInfo)
        Next
        ' The context comes from the current connection and must be disposed.
        Using context = Repository.GetContext()
            Dim container = context.MetadataWorkspace.GetEntityContainer("brateno_eRecordingEntities", DataSpace.CSpace)
            ' This count covers every entity set in the model, so adding or removing a table in
            ' the model changes it.
            Assert.Equal(29, container.BaseEntitySets.Count)
            Assert.Equal(1, context.Instruments.Count(Function(i) i.Code = "WD"))
        End Using
    End Sub

    <Fact>
    Public Sub RegistryCreatesEachProviderOnceFromItsSetting()
        Assert.IsType(Of DataAccess.Entity.StatusProvider)(Repository.Status)
        ' The same instance on each read shows that a provider is created once and kept.
        Assert.Same(Repository.Options, Repository.Options)
        Assert.IsType(Of DataAccess.Entity.TaxProvider)(Repository.Taxes)
    End Sub

    <Fact>
    Public Sub StatusOfAPackageAndOfAnUnknownOne()
        Dim packageId = TestDatabase.NewPackageRow("STATUS-1")
        ' NewPackageRow stores status id 1, which is reported as Received.
        Assert.Equal(TypeDefinition.StatusType.Received, Repository.Status.GetPackageStatus(packageId).Description)
        ' An id with no row still yields a status: Error, with exactly one error describing the
        ' problem.
        Dim unknown = Repository.Status.GetPackageStatus(-5)
        Assert.Equal(TypeDefinition.StatusType.Error, unknown.Description)
        Assert.Single(unknown.Errors)
    End Sub

    <Fact>
    Public Sub CheckoutRefusesAnotherClerkAndFreesOnCheckIn()
        Dim package As New ERequestPackage(TestDatabase.NewPackageRow("CHECKOUT-1"), Date.Now)
        Repository.Checkouts.CheckOut(package)
        Dim state = Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package)
        Assert.Equal("Clerk 1", state.User.FullName)
        ' A new checkout lasts more than eight hours from now.
        Assert.True(state.Expiration > Date.Now.AddHours(8))

        TestDatabase.UseClerk(2)
        ' Clerk 2 is refused while clerk 1 holds the package. A second CheckOut throws, and its
        ' message names the holder.
        Assert.False(Repository.Checkouts.CanAccess(package))
        Dim refused = Assert.Throws(Of InvalidOperationException)(Sub() Repository.Checkouts.CheckOut(package))
        Assert.Contains("Clerk 1", refused.Message)

        TestDatabase.UseClerk(1)
        ' Only the holder checks in here, so the package is free for clerk 2 afterwards.
        Repository.Checkouts.CheckIn(package)
        TestDatabase.UseClerk(2)
        Assert.True(Repository.Checkouts.CanAccess(package))
        Assert.True(New DataAccess.Test.CheckoutTestProvider().CanAccess(package))
    End Sub

    <Fact>
    Public Sub ExpiredCheckoutIsFree()
        Dim packageId = TestDatabase.NewPackageRow("CHECKOUT-2")
        ' This checkout row belongs to clerk 2 on another workstation, but its expiration passed
        ' an hour ago.
        TestDatabase.Execute("INSERT INTO Checkouts (ItemID, ItemType, Expiration, CheckedOut, UserID, Workstation) VALUES (@ItemID, @ItemType, @Expiration, @CheckedOut, @UserID, @Workstation)",
                             "@ItemID", packageId, "@ItemType", 7, "@Expiration", Date.Now.AddHours(-1), "@CheckedOut", True, "@UserID", 2, "@Workstation", "OTHER-PC")
        Dim package As New ERequestPackage(packageId, Date.Now)
        ' An expired checkout counts as none: no information is returned and access is allowed.
        Assert.Null(Repository.Checkouts.GetCheckOutInformation(Of IRequestPackage)(package))
        Assert.True(Repository.Checkouts.CanAccess(package))
    End Sub

    <Fact>
    Public Sub InstrumentsListOnlyActiveERecordedTypes()
        ' REL is seeded inactive, so only WD is listed, and it cannot be found by code either.
        Assert.Equal({"WD"}, Repository.Instruments.GetInstrumentTypes().Select(Function(i) i.Code).ToArray())
        Assert.Null(Repository.Instruments.FindInstrumentTypeByCode("REL"))
        Dim deed = Repository.Instruments.FindInstrumentTypeByCode("WD")
        Assert.Equal("Warranty Deed", deed.Name)
        Assert.Equal("WD", Repository.Instruments.FindInstrumentTypeById(deed.Id).Code)
        Assert.True(Repository.Instruments.FindInstrumentLabelsDefined(deed.Id))
        ' An id with no labels defined, or with no instrument at all, gives False.
        Assert.False(Repository.Instruments.FindInstrumentLabelsDefined(deed.Id + 1))
    End Sub

    <Fact>
    Public Sub OptionsReadChangeDeleteAndDefault()
        ' The typed read parses the seeded text "7" as an Integer.
        Assert.Equal(7, Repository.Options.GetValueFromOptions(Of Integer)(Keys.eRecordingCashDrawer))
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", "test_option", "@OptionValue", "one")
        ' The arguments are value first, then key.
        Repository.Options.ChangeOptionsValue("two", "test_option")
        Assert.Equal("two", Repository.Options.GetValueFromOptions("test_option"))
        ' Text that does not parse gives the type's default, 0, instead of throwing.
        Assert.Equal(0, Repository.Options.GetValueFromOptions(Of Integer)("test_option"))
        Repository.Options.DeleteOptionRow("test_option")
        ' A deleted key reads as Nothing.
        Assert.Null(Repository.Options.GetValueFromOptions("test_option"))
        ' The enabled steps are compared in order by class name, with CreateReceipt before
        ' CloseTab.
        Assert.Equal({"ERecordingModule.Workflow.CreateReceipt", "ERecordingModule.Workflow.CloseTab"}, Repository.Options.GetWorkflowEnabledSteps().Select(Function(s) s.ClassInstanceName).ToArray())
    End Sub

End Class
