' Reads and changes e-recording packages. On the read side, query objects are wrapped around one
' another and passed to getRequests. It opens a context, drops packages that another user holds in
' an unexpired checkout, orders the rows by queue time and package id, and builds each package
' through populateRequest. Saves and deletes go to DataAccess.Sql.PackageProvider, and Repository
' handles the related rejections, images, history, checkouts and XML. ResetPackage and
' VoidedReceiptPackageProcess chain these steps: a voided receipt's package is reset to Received
' and a Reset history entry is written before the receipt itself is marked void.
Imports ERecordingModule.DataAccess.DynamicQuery
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity

    Partial Public Class PackageProvider
        Inherits APackageProvider


        ''' <summary>
        ''' A package counts as new unless a row already pairs this package number with the vendor
        ''' whose code matches. The same number under a different vendor is still new.
        ''' </summary>
        Public Overrides Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean

            Using db = Repository.GetContext()

                Dim existing = (From pack In db.ePackage
                           Join v In db.eVendors On pack.eVendorID Equals v.eVendorID
                           Where pack.PackageNumber = packageNumber And v.VendorCode = vendorCode
                           Select pack).FirstOrDefault()

                ' Any match, in any status, makes the submission a repeat. Only finding no row at
                ' all returns True after the context is disposed.
                If existing IsNot Nothing Then
                    Return False
                End If
            End Using

            Return True
        End Function

        Public Overrides Function SavePackage(package As IRequestPackage) As Boolean

            ' Writing is handed to the SQL-based provider, which decides what is persisted and
            ' what it returns.
            Dim provider As DataAccess.Sql.PackageProvider = New DataAccess.Sql.PackageProvider()

            Return provider.SavePackage(package)
        End Function

        Public Overrides Function SaveNewlySubmittedPackage(package As IRequestPackage) As Boolean
            Dim provider As New DataAccess.Sql.PackageProvider

            Return provider.SaveNewlySubmittedPackage(package)
        End Function

        ''' <summary>
        ''' Takes the archive's file name and relative path onto the package and its row.
        ''' </summary>
        Public Overrides Function SaveXmlFileInformation(package As IRequestPackage, archiver As PackageFileArchive) As Boolean
            ' The archive's name and path are copied onto the caller's package object before
            ' saving, so the object holds them even when the save returns False.
            package.XmlFileName = archiver.FileName
            package.XmlRelativePath = archiver.RelativePath
            Dim provider As New DataAccess.Sql.PackageProvider
            Return provider.SaveXmlFileInformation(package)
        End Function

        Public Overrides Function IsPackageStatusReceived(ePackageId As Integer) As Boolean
            Using db = Repository.GetContext()
                ' This is True only when a row with this id exists and its status is Received. An
                ' unknown id gives False.
                Return db.ePackage.Any(Function(pack) pack.ePackageID = ePackageId And pack.StatusID = StatusType.Received)
            End Using
        End Function

        ''' <summary>
        ''' The latest recorded (accepted) package with this number from this vendor.
        ''' </summary>
        Public Overrides Function RetrievePackage(packageNumber As String, vendorCode As String) As IRequestPackage

            ' Checkouts are ignored here because getSingleRequest passes notCheckedOut False, so a
            ' package another user holds is still returned.
            Return getSingleRequest(packageNumber, vendorCode, StatusType.Accepted)
        End Function

        ''' <summary>
        ''' The latest rejected package with this number from this vendor, its rejections in its status.
        ''' </summary>
        Public Overrides Function RetrieveRejected(packageNumber As String, vendorCode As String) As IRequestPackage
            Return getSingleRequest(packageNumber, vendorCode, StatusType.Rejected)
        End Function

        Public Overrides Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage
            ' The package comes with its stored XML. It is Nothing when no package has this id,
            ' and also when another user holds it in an unexpired checkout.
            Return getRequests(New PackageIdQuery(New PackageQueryWithoutXml, packageId), True).FirstOrDefault
        End Function

        Public Overrides Function GetSinglePackageForQueue(packageId As Integer) As IRequestPackage
            ' This gives the same result as RetrievePackageFromStorage, including the stored XML
            ' and the checkout exclusion.
            Return RetrievePackageFromStorage(packageId)
        End Function

        ''' <summary>
        ''' The packages of the filter's kind that no other user has checked out, oldest in its queue first.
        ''' </summary>
        Public Overrides Function GetPackagesForQueue(filter As PackageFilter) As IEnumerable(Of IRequestPackage)
            ' No XML is loaded for queue lists, which keeps a long list from pulling every stored
            ' document.
            Return getRequests(New PackageQueryFiltered(New PackageQueryWithoutXml, filter), False)
        End Function

        Public Overrides Function RetrievePendingPackageCount() As Integer
            Using db = Repository.GetContext()
                ' This counts every package that is not accepted, across all queues, after
                ' dropping the ones another user has checked out.
                Return withoutOthersCheckouts(New PackageQueryByStatusOfNotAccepted(New PackageQueryWithoutXml).Query(db), db).Count()
            End Using
        End Function

        ''' <summary>
        ''' The pending packages, not checked out by another user, in the queues the user may work;
        ''' the request is not counted.
        ''' </summary>
        Public Overrides Function RetrievePendingPackageCount(userID As Integer, Optional request As IRequestPackage = Nothing) As Integer
            ' Only the queue ids are kept. Contains on this in-memory list becomes a set test in
            ' the database query.
            Dim queues = Repository.Workflows.GetUsersQueues(New BrateNoUser(String.Empty, userID, String.Empty, String.Empty, 0, 0)).Select(Function(queue) queue.Id).ToList
            ' With no request, leftOut is 0, so only a package with id 0 would be left out.
            Dim leftOut = If(request Is Nothing, 0, request.ePackageId)
            Using db = Repository.GetContext()
                ' A package with no workflow task is never counted, because HasValue is tested
                ' before the queue lookup.
                Return withoutOthersCheckouts(New PackageQueryByStatusOfNotAccepted(New PackageQueryWithoutXml).Query(db), db).
                    Count(Function(row) row.Package.WorkflowTaskID.HasValue AndAlso queues.Contains(row.Package.WorkflowTaskID.Value) AndAlso row.Package.ePackageID <> leftOut)
            End Using
        End Function

        Public Overrides Function UserHasUncheckedPackages(userId As Integer) As Boolean
            Using db = Repository.GetContext()
                Dim now = Date.Now
                ' Only checkout rows flagged CheckedOut and not yet expired count, and only those
                ' of the eRecording item type.
                Return db.Checkouts.Any(Function(state) state.UserId = userId And state.ItemType = EventItemTypes.eRecording And state.CheckedOut And state.Expiration > now)
            End Using
        End Function

        ''' <summary>
        ''' The first queue of the main document's instrument type, or 0 when it has none.
        ''' </summary>
        Public Overrides Function GetStartingWorkflowId(package As IRequestPackage) As Integer
            ' The first document found decides the instrument type. A package with no documents
            ' has no starting queue and gets 0.
            Dim document = package.FindDocuments.FirstOrDefault
            If document Is Nothing Then Return 0
            Dim provider As New DataAccess.Sql.WorkflowSqlProvider
            Dim queue = provider.GetQueuesForInstrumentType(document.InstrumentCode).FirstOrDefault
            Return If(queue Is Nothing, 0, queue.Id)
        End Function

        ''' <summary>
        ''' Back to Received in its starting queue: rejections, images and the archived XML file are
        ''' removed. Returns the status id.
        ''' </summary>
        Public Overrides Function ResetPackage(package As IRequestPackage) As Integer
            ' The archived XML is deleted only when a file name is recorded and the package is not
            ' already Received. A package that is already Received keeps its file.
            If Not String.IsNullOrEmpty(package.XmlFileName) AndAlso package.Status.Description <> StatusType.Received Then
                Dim archive As New PackageFileArchive(package)
                archive.Delete()
            End If
            Repository.Rejections.RemoveRejectionsForPackage(package)
            Repository.Images.RemovePackageImages(package.PackageNumber, True)
            Dim startingQueue = GetStartingWorkflowId(package)
            ' A result of 0 becomes Nothing, so the package is stored with no queue rather than
            ' queue 0.
            package.CurrentQueueId = If(startingQueue > 0, CType(startingQueue, Integer?), Nothing)
            Dim provider As New DataAccess.Sql.PackageProvider
            provider.ChangeStatusAndQueue(package.ePackageId, StatusType.Received, package.CurrentQueueId)
            ' The in-memory status is replaced as well, so callers see Received without reloading.
            ' Its error list starts empty.
            package.Status = New Status With {.Description = StatusType.Received}
            Return StatusType.Received
        End Function

        ''' <summary>
        ''' The package recorded on the voided receipt is reset, and the receipt marked void.
        ''' </summary>
        Public Overrides Sub VoidedReceiptPackageProcess(receiptId As Integer)
            Dim packageId As Integer?
            Using db = Repository.GetContext()
                ' ePackageID is nullable. It comes back as Nothing both when the receipt has no
                ' package and when no receipt has this id.
                packageId = db.Receipts.Where(Function(receipt) receipt.ReceiptID = receiptId).Select(Function(receipt) receipt.ePackageID).FirstOrDefault
            End Using
            ' When there is no package, or RetrievePackageFromStorage returns Nothing (for example
            ' because another user holds it), the reset and history entry are skipped, but the
            ' receipt is still voided.
            If packageId.HasValue Then
                Dim package = RetrievePackageFromStorage(packageId.Value)
                If package IsNot Nothing Then
                    ResetPackage(package)
                    ' The history entry is written after the reset, so it records the package in
                    ' its reset state.
                    Repository.History.CreateHistoricalRecord(package, StatusType.Reset)
                End If
            End If
            Dim provider As New DataAccess.Sql.PackageProvider
            provider.VoidReceipt(receiptId)
        End Sub

        ''' <summary>
        ''' Removes the package with its XML, history, checkout, rejections and images.
        ''' </summary>
        Public Overrides Sub PurgePackage(requestPackage As IRequestPackage)
            ' The package's XML, history, checkout, rejections and images are removed first. The
            ' package row is deleted last, by id.
            Repository.PackageXML.RemoveXmlPackage(requestPackage)
            Repository.History.RemoveHistoryForPackage(requestPackage)
            Repository.Checkouts.CheckIn(requestPackage)
            Repository.Rejections.RemoveRejectionsForPackage(requestPackage)
            Repository.Images.RemovePackageImages(requestPackage.PackageNumber)
            Dim provider As New DataAccess.Sql.PackageProvider
            provider.DeletePackage(requestPackage.ePackageId)
        End Sub


        ''' <summary>
        ''' Both cases select every package not yet accepted and differ only in whether the stored
        ''' XML is loaded. Any other ProcessType returns Nothing.
        ''' </summary>
        Public Overrides Function GetAll(type As ProcessType) As IEnumerable(Of IRequestPackage)
            Select Case type
                Case ProcessType.WithXML
                    Return getRequests(New PackageQueryByStatusOfNotAccepted(New PackageQueryWithoutXml), True)
                Case ProcessType.NoXML
                    Return getRequests(New PackageQueryByStatusOfNotAccepted(New PackageQueryWithoutXml), False)
            End Select
            Return Nothing
        End Function

        Private Function getSingleRequest(packageNumber As String, vendorCode As String, status As StatusType) As IRequestPackage
            Dim query = New PackageVendorQuery(New PackageNumberQuery(New PackageQueryWithoutXml, packageNumber), vendorCode)
            ' All packages with this number and vendor are loaded, whatever their status. The
            ' status filter and the ordering run in memory. For example, accepted ids 5 and 9 give
            ' package 9.
            Return getRequests(query, True, False).Where(Function(package) package.Status.Description = status).OrderByDescending(Function(package) package.ePackageId).FirstOrDefault
        End Function

        ''' <summary>
        ''' The rows whose package no other user holds checked out (an unexpired checkout).
        ''' </summary>
        Private Function withoutOthersCheckouts(rows As IQueryable(Of PackageQueryRepository), db As brateno_eRecordingEntities) As IQueryable(Of PackageQueryRepository)
            ' The current user is read once, so the current user's own checkouts never exclude a
            ' package.
            Dim now = Date.Now, userId = Manager.BrateNoUser.UserID
            ' Any unexpired checkout row of another user excludes the package, and unlike
            ' UserHasUncheckedPackages the CheckedOut flag is not tested. The test is a correlated
            ' subquery inside the same database query.
            Return rows.Where(Function(row) Not db.Checkouts.Any(Function(state) state.ItemID = row.Package.ePackageID And state.ItemType = EventItemTypes.eRecording And
                                                                               state.Expiration > now And state.UserId <> userId))
        End Function

        ''' <summary>
        ''' Runs the query, leaving out packages that another user holds checked out unless asked not
        ''' to, in queue order, and builds the packages, with their stored XML (read in one query) when asked.
        ''' </summary>
        Private Function getRequests(query As QueryComponent(Of PackageQueryRepository), withXml As Boolean, Optional notCheckedOut As Boolean = True) As List(Of IRequestPackage)
            Dim results As New List(Of IRequestPackage)
            Using db = Repository.GetContext()
                Dim rows = query.Query(db)
                ' Whatever query.Query returns is checked for Nothing, which gives an empty list
                ' instead of an exception.
                If rows Is Nothing Then Return results
                If notCheckedOut Then rows = withoutOthersCheckouts(rows, db)
                ' Packages with equal queue times are ordered by id, so the order is the same from
                ' call to call. ToList runs the query while the context is still open.
                Dim found = rows.OrderBy(Function(item) item.QueueDateTime).ThenBy(Function(item) item.Package.ePackageID).ToList
                Dim packageIds = found.Select(Function(row) row.Package.ePackageID).ToList
                ' All XML rows for the found ids are read in a single query, not one per package.
                ' Without XML an empty list is used, so each lookup below finds nothing.
                Dim xmls = If(withXml, db.ePackageXML.Where(Function(stored) packageIds.Contains(stored.ePackageID)).ToList, New List(Of ePackageXML))
                For Each row In found
                    ' Each package's XML is matched in memory. A package with no stored XML gets
                    ' Nothing, and populateRequest then leaves OriginalXmlRequest unset.
                    results.Add(populateRequest(row.Package, xmls.FirstOrDefault(Function(stored) stored.ePackageID = row.Package.ePackageID), row.Status, row.Rejections, row.Vendor))
                Next
            End Using
            Return results
        End Function

        Private Function populateRequest(request As ePackage, xml As ePackageXML,
                                         packageStatus As ePackageStatus, rejections As IEnumerable(Of ePackageRejections),
                                         vendor As eVendors) As IRequestPackage
            Dim prime As IRequestPackage = Nothing

            ' A missing package row yields Nothing, with no fields copied.
            If request IsNot Nothing Then
                prime = New ERequestPackage(request.ePackageID, request.DateTimeReceived)
                prime.CurrentQueueId = request.WorkflowTaskID
                prime.QueueDateTime = request.QueueDateTime
                prime.InternalAcctId = request.eVendorID
                prime.XmlFileName = request.XMLFileName
                prime.XmlRelativePath = request.XMLRelativePath
                prime.PackageNumber = request.PackageNumber
                prime.SubmitterName = request.SubmitterName

                If vendor IsNot Nothing Then
                    ' Without a vendor row, SubmittingParty keeps whatever value ERequestPackage
                    ' gives it.
                    prime.SubmittingParty = New SubmittingParty() With {.Id = vendor.eVendorID, .Code = vendor.VendorCode, .UnparsedName = vendor.VendorName, .CustomerId = vendor.CustomerID}
                End If

                If xml IsNot Nothing Then
                    prime.OriginalXmlRequest = xml.FullXML
                End If

                ' The stored status id is cast straight to StatusType.
                prime.Status = New Status() With {.Description = CType(packageStatus.StatusID, StatusType)}

                ' Each rejection row adds one error carrying its text and reason, in enumeration order.
                prime.Status.Errors.AddRange(Repository.Rejections.ConvertData(rejections))
            End If

            Return prime
        End Function

    End Class

End Namespace
