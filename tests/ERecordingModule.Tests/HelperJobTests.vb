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

End Class
