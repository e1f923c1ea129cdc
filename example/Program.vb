Imports System.Data.Common

''' <summary>
''' The host's part: installs the SQL Server stand-in, connects, sets the application id and the clerk,
''' loads the county's reference rows, hands in its conversion and workflow callbacks, and takes one
''' made-up package through intake, its queue, the workflow run and the save.
''' </summary>
Public Module Program

    ''' <summary>
    ''' This temp-folder path is seeded as the BrateNoResourcePath option in LoadReferenceRows, so
    ''' anything the run stores under that option goes here.
    ''' </summary>
    Private ReadOnly ResourceRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "erecording-example")

    ''' <summary>
    ''' PackageConversion.Rehydrate reads the two party names and one PRIA_DOCUMENT from this XML.
    ''' The document's code WD matches the Instruments row seeded in LoadReferenceRows.
    ''' </summary>
    Private Const RequestXml As String = "<PRIA_REQUEST><REQUESTING_PARTY _UnparsedName=""Ann Filer"" /><RECEIVING_PARTY _UnparsedName=""County Recorder"" />" &
                                         "<PACKAGE><PRIA_DOCUMENT _Code=""WD"" /></PACKAGE></PRIA_REQUEST>"

    ''' <summary>
    ''' Execute reads Repository.ConnectionInfo, so the connection string must be created before
    ''' LoadReferenceRows runs. The clerk is also set first, so code that reads Manager.BrateNoUser
    ''' finds it.
    ''' </summary>
    Public Sub Main()
        SqlServer.SqlServerStandIn.Install()
        Repository.CreateConnectionString("county-sql", "eRecording")
        Repository.SetApplicationId("RecorderDesk")
        ' User id 1 matches the Users and UserWorkflowTasks rows seeded below. The queue queries
        ' in PackageProvider compare checkouts against this UserID.
        Manager.BrateNoUser = New BrateNoUser("pclerk", 1, "Pat Clerk", "Recording", 1, 7)
        Dim vendorId = LoadReferenceRows()
        Console.WriteLine("Connected: " & Repository.ConnectionInfo & "; clerk " & Manager.BrateNoUser.FullName)

        ' The submitting party carries the id returned by AddVendor and the vendor code TC01, and
        ' the package starts in Received status.
        Dim request As New ERequestPackage(Date.Now) With {.PackageNumber = "PKG-1001", .OriginalXmlRequest = RequestXml,
            .SubmittingParty = New SubmittingParty With {.Id = vendorId, .Code = "TC01"}, .RequestingParty = New RequestingParty With {.UnparsedName = "Ann Filer"},
            .Status = New Status With {.Description = TypeDefinition.StatusType.Received}}
        ' VB evaluates this concatenation left to right. IsPackageNewSubmission therefore runs
        ' before the save and reports True for a package not yet stored. request.ePackageId is
        ' read after the save, and the next lookup uses that id.
        Console.WriteLine("Intake: PKG-1001 from TC01 is new: " & Repository.Packages.IsPackageNewSubmission("PKG-1001", "TC01") &
                          "; saved: " & Repository.Packages.SaveNewlySubmittedPackage(request) & " as package " & request.ePackageId)

        ' The conversion rebuilds the parties and the documents from OriginalXmlRequest, so with
        ' this request XML the package has one document.
        Dim package = Repository.Packages.GetSinglePackageForViewing(request.ePackageId, New PackageConversion())
        Console.WriteLine("Queue: " & package.PackageNumber & " with " & package.Package.Documents.Count & " document opens in " & package.QueueManager.CurrentQueue.Name)

        ' Returning True from the receipt callback is the result the controller receives. The
        ' status and close-tab callbacks only print.
        Dim controller As New ERecordingStateController With {
            .CreateReceiptCallback = Function(e)
                                         Console.WriteLine("Event: receipt for " & e.RequestPackage.PackageNumber & ", cash drawer " & e.CashDrawer & ", department " & e.Department)
                                         Return True
                                     End Function,
            .SendStatusCallback = Sub(e) Console.WriteLine("Event: status of " & e.Item.PackageNumber & " is " & e.Item.Status.Description.ToString()),
            .CloseTabCallback = Sub() Console.WriteLine("Event: close tab")}
        ' XmlFileName is read only after Process returns, so any file name set during the run
        ' shows here.
        Console.WriteLine("Workflow: " & controller.Process(package).ToString() & ", XML archived as " & package.XmlFileName)

        ' GetPackageStatus reads the stored row by id, so the printed status is what SavePackage
        ' wrote, not the in-memory object.
        Console.WriteLine("Save: " & Repository.Packages.SavePackage(package) & "; stored status " & Repository.Status.GetPackageStatus(package.ePackageId).Description.ToString())
    End Sub

    ''' <summary>
    ''' What the county system holds: statuses, the clerk, an instrument type with its queue and the
    ''' queue's workflow steps, the options a run reads, and a vendor; returns the vendor's id.
    ''' </summary>
    Private Function LoadReferenceRows() As Integer
        ' Each status name comes from casting the id to StatusType. An id with no matching member
        ' prints as its number.
        For Each status In {1, 2, 4, 5, 6}
            Execute("INSERT INTO ePackageStatus (StatusID, Description) VALUES (@StatusID, @Description)", "@StatusID", status, "@Description", CType(status, TypeDefinition.StatusType).ToString())
        Next
        Execute("INSERT INTO Users (UserID, UserName, FullName, CashDrawerID) VALUES (@UserID, @UserName, @FullName, @CashDrawerID)", "@UserID", 1, "@UserName", "pclerk", "@FullName", "Pat Clerk", "@CashDrawerID", 7)
        Execute("INSERT INTO Instruments (Code, Name, Active, eRecord, HasLabelsDefined, WorkflowSchemaID) VALUES (@Code, @Name, @Active, @eRecord, @HasLabelsDefined, @WorkflowSchemaID)",
                "@Code", "WD", "@Name", "Warranty Deed", "@Active", True, "@eRecord", True, "@HasLabelsDefined", True, "@WorkflowSchemaID", 1)
        ' SELECT SCOPE_IDENTITY() runs in the same batch, so ExecuteScalar returns the new task
        ' id. That id is then used for the user assignment, the schema link and the four steps.
        Dim queueId = Execute("INSERT INTO WorkflowTasks (TaskName, ReportSort, [Group], Type) VALUES (@TaskName, @ReportSort, @Group, @Type) SELECT SCOPE_IDENTITY()", "@TaskName", "Review", "@ReportSort", 1, "@Group", 1, "@Type", 2)
        Execute("INSERT INTO UserWorkflowTasks (UserID, TaskID, DefaultView) VALUES (@UserID, @TaskID, @DefaultView)", "@UserID", 1, "@TaskID", queueId, "@DefaultView", True)
        ' This links the queue to workflow schema 1, the same WorkflowSchemaID given to the WD
        ' instrument above.
        Execute("INSERT INTO WorkflowSchemaTasks (WorkflowSchemaID, TaskID) VALUES (@WorkflowSchemaID, @TaskID)", "@WorkflowSchemaID", 1, "@TaskID", queueId)
        ' Select with an index pairs each name with i + 1, so StepOrder follows the array:
        ' CreateReceipt 1, ChangeStatus 2, ArchiveXML 3, CloseTab 4. Item2 is the unnamed second
        ' tuple field.
        For Each [step] In {"CreateReceipt", "ChangeStatus", "ArchiveXML", "CloseTab"}.Select(Function(name, i) (name, i + 1))
            ' ClassInstanceName is the step name prefixed with the namespace, e.g.
            ' ERecordingModule.Workflow.ArchiveXML.
            Dim stepId = Execute("INSERT INTO WorkflowSteps (Name, ClassInstanceName, IsUserDefined) VALUES (@Name, @ClassInstanceName, @IsUserDefined) SELECT SCOPE_IDENTITY()", "@Name", [step].name, "@ClassInstanceName", "ERecordingModule.Workflow." & [step].name, "@IsUserDefined", False)
            Execute("INSERT INTO WorkflowTaskSteps (TaskID, StepID, StepOrder, Enabled) VALUES (@TaskID, @StepID, @StepOrder, @Enabled)", "@TaskID", queueId, "@StepID", stepId, "@StepOrder", [step].Item2, "@Enabled", True)
        Next
        ' Each option is a two-element String array, with the key at index 0 and the value at
        ' index 1, so numbers are stored as text ("7", "1").
        For Each [option] In {({Keys.eRecordingCashDrawer, "7"}), ({Keys.eRecordingDepartment, "1"}), ({Keys.BrateNoResourcePath, ResourceRoot})}
            Execute("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue)", "@OptionKey", [option](0), "@OptionValue", [option](1))
        Next
        ' The returned vendor id becomes the submitting party's Id in Main. Code TC01 is the
        ' vendor code passed to IsPackageNewSubmission.
        Return Repository.Vendors.AddVendor(New Vendor With {.Name = "Title Co", .Code = "TC01", .CustomerId = 40, .PaymentType = 1, .Username = "titleco", .Password = "opening".Hash()})
    End Function

    ''' <summary>
    ''' One parameterized statement on the module's connection; returns its scalar (the identity).
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal ParamArray namesAndValues As Object()) As Integer
        ' Each call opens its own connection, and Using disposes it. GetFactory fails unless a
        ' provider with this invariant name is registered.
        Using connection = DbProviderFactories.GetFactory("System.Data.SqlClient").CreateConnection()
            connection.ConnectionString = Repository.ConnectionInfo
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                ' Arguments come in name/value pairs, with names at even indexes. An odd count
                ' makes namesAndValues(i + 1) throw IndexOutOfRangeException.
                For i = 0 To namesAndValues.Length - 1 Step 2
                    Dim parameter = command.CreateParameter()
                    parameter.ParameterName = CStr(namesAndValues(i))
                    parameter.Value = namesAndValues(i + 1)
                    command.Parameters.Add(parameter)
                Next
                ' ExecuteScalar returns Nothing for a plain INSERT with no result set, which
                ' becomes 0 here.
                Return Convert.ToInt32(If(command.ExecuteScalar(), 0))
            End Using
        End Using
    End Function
End Module

''' <summary>
''' The host's conversion of a stored package for viewing: its parties and package body from the
''' stored request XML.
''' </summary>
Public Class PackageConversion
    Implements IConversionController

    Public Sub Rehydrate(ByRef request As IRequestPackage) Implements IConversionController.Rehydrate
        ' Null or empty XML yields a bare PRIA_REQUEST root. The party names then come out as
        ' Nothing and the document list is empty.
        Dim xml = If(String.IsNullOrEmpty(request.OriginalXmlRequest), New XElement("PRIA_REQUEST"), XElement.Parse(request.OriginalXmlRequest))
        request.RequestingParty = New RequestingParty With {.UnparsedName = xml.<REQUESTING_PARTY>.@_UnparsedName}
        request.ReceivingParty = New ReceivingParty With {.UnparsedName = xml.<RECEIVING_PARTY>.@_UnparsedName}
        ' Sequence is the 1-based position among direct PACKAGE/PRIA_DOCUMENT children.
        ' EndorsementProvider pairs documents to recorded ones by this sequence.
        request.Package = New Package With {.Number = request.PackageNumber, .Documents = xml.<PACKAGE>.<PRIA_DOCUMENT>.
            Select(Function(d, i) CType(New ERecordDocument With {.Sequence = i + 1, .InstrumentCode = d.@_Code}, IERecordDocument)).ToList()}
        request.IsRehydrated = True
    End Sub
End Class
