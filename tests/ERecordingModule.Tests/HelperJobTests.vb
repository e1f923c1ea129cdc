''' <summary>
''' Jobs 3 and 29: the current clerk and the module's helpers, which need no database.
''' </summary>
Public Class HelperJobTests

    <Fact>
    Public Sub CurrentClerkIsSharedAndReplaceable()
        Dim clerk As New BrateNoUser("clerk", 12, "Pat Clerk", String.Empty, 0, 3)
        Manager.BrateNoUser = clerk
        Assert.Same(clerk, Manager.BrateNoUser)
        Manager.BrateNoUser = Nothing
        Assert.NotNull(Manager.BrateNoUser)
        Assert.NotSame(clerk, Manager.BrateNoUser)
    End Sub

    <Fact>
    Public Sub HashIsLowercaseMd5AndEmptyForNothing()
        Assert.Equal("5f4dcc3b5aa765d61d8327deb882cf99", "password".Hash())
        Assert.Equal(String.Empty, CType(Nothing, String).Hash())
    End Sub

    <Fact>
    Public Sub PartyNameFollowsTheFormatAndCasingOptions()
        TestDatabase.EnsureReady()
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameFormat, "@OptionValue", "[last], [first] [middle]")
        TestDatabase.Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.Formatting.eRecordingNameCasing, "@OptionValue", "yes")
        Dim party As New DocumentParty With {.FirstName = "Ann", .MiddleName = "B", .LastName = "Smith"}
        Assert.Equal("SMITH, ANN B", party.FullName)
        Assert.Equal("ACME TITLE", New DocumentParty With {.UnparsedName = " Acme Title "}.FullName)
        TestDatabase.Execute("DELETE FROM Options WHERE OptionKey = @OptionKey", "@OptionKey", Keys.Formatting.eRecordingNameCasing)
        Assert.Equal("Smith, Ann", New DocumentParty With {.FirstName = "Ann", .LastName = "Smith"}.FullName)
    End Sub

End Class
