''' <summary>
''' Connects the module once to the SQL Server stand-in, as a host does, with the reference rows
''' the tests share: statuses, two clerks, an instrument type and options.
''' </summary>
Public Module TestDatabase

    Private _ready As Boolean

    Public Sub EnsureReady()
        If _ready Then Return
        _ready = True
        SqlServer.SqlServerStandIn.Install()
        Repository.CreateConnectionString("test-sql", "eRecordingTests")
        Repository.SetApplicationId("Tests")
        UseClerk(1)
        For Each status In {1, 2, 4, 5, 6}
            Execute("INSERT INTO ePackageStatus (StatusID, Description) VALUES (@StatusID, @Description)", "@StatusID", status, "@Description", "status " & status)
        Next
        For Each id In {1, 2}
            Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@UserID, @UserName, @FullName, @CashDrawerID)", "@UserID", id, "@UserName", "clerk" & id, "@FullName", "Clerk " & id, "@CashDrawerID", id)
        Next
        Execute("INSERT INTO Instruments (Code, Name, Active, eRecord, HasLabelsDefined, WorkflowSchemaID) VALUES (@Code, @Name, @Active, @eRecord, @HasLabelsDefined, @WorkflowSchemaID)",
                "@Code", "WD", "@Name", "Warranty Deed", "@Active", True, "@eRecord", True, "@HasLabelsDefined", True, "@WorkflowSchemaID", 1)
        Execute("INSERT INTO Instruments (Code, Name, Active, eRecord, HasLabelsDefined) VALUES (@Code, @Name, @Active, @eRecord, @HasLabelsDefined)",
                "@Code", "REL", "@Name", "Release", "@Active", False, "@eRecord", True, "@HasLabelsDefined", False)
        Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.eRecordingCashDrawer, "@OptionValue", "7")
        Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", Keys.BrateNoResourcePath, "@OptionValue", ResourcePath)
    End Sub

    ''' <summary>
    ''' The file store (option resource_path) of this test run.
    ''' </summary>
    Public ReadOnly ResourcePath As String = IO.Path.Combine(IO.Path.GetTempPath(), "erecording-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub UseClerk(ByVal id As Integer)
        Manager.BrateNoUser = New BrateNoUser("clerk" & id, id, "Clerk " & id, "Recording", 1, id)
    End Sub

    ''' <summary>
    ''' A new package row in Received status; returns its id.
    ''' </summary>
    Public Function NewPackageRow(ByVal number As String) As Integer
        Return Execute("INSERT INTO ePackage (eVendorID, StatusID, PackageNumber) VALUES (@eVendorID, @StatusID, @PackageNumber) SELECT SCOPE_IDENTITY()", "@eVendorID", 1, "@StatusID", 1, "@PackageNumber", number)
    End Function

    ''' <summary>
    ''' Runs a statement as the example host loads its rows.
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal ParamArray namesAndValues As Object()) As Integer
        Return Example.Program.Execute(sql, namesAndValues)
    End Function
End Module
