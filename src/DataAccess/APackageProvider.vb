' Abstract contract for loading, saving, counting and purging request packages. Most members are
' left to derived providers. GetSinglePackageForViewing is concrete and works through the shared
' Repository: it loads a package, rehydrates it if needed and sets up its queue manager. The
' Shared GetPackageNumber queries the entity context directly.
Imports ERecordingModule.Domain
Namespace DataAccess
    Public MustInherit Class APackageProvider
        Public MustOverride Function GetAll(ByVal type As TypeDefinition.ProcessType) As IEnumerable(Of IRequestPackage)

        Public MustOverride Function GetPackagesForQueue(ByVal filter As Domain.PackageFilter) As IEnumerable(Of IRequestPackage)

        Public MustOverride Function GetSinglePackageForQueue(packageId As Integer) As IRequestPackage

        ''' <summary>
        ''' Builds a package ready for display. It loads the package by id, converts it only when it
        ''' is not yet rehydrated, and then initializes workflow queue management on the same
        ''' instance. The same object is returned, so the caller sees every change made by these
        ''' steps.
        ''' </summary>
        Public Function GetSinglePackageForViewing(ByVal packageId As Integer, ByVal packageConverter As IConversionController) As IRequestPackage
            ' This goes through Repository.Packages rather than Me, so it uses whatever provider
            ' the repository holds. Storage must return a package for the id, because the next
            ' line reads IsRehydrated on it directly.
            Dim package As IRequestPackage = Repository.Packages.RetrievePackageFromStorage(packageId)
            ' The rehydrated flag prevents converting a package twice when it already came back
            ' converted.
            If Not package.IsRehydrated Then
                packageConverter.Rehydrate(package)
            End If
            ' This runs after rehydration, so the queue manager is initialized on the converted
            ' package.
            Repository.Workflows.InitializeQueueManagerForPackage(package)
            Return package
        End Function

        Public MustOverride Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean
        Public MustOverride Function IsPackageStatusReceived(ePackageId As Integer) As Boolean
        Public MustOverride Function SavePackage(ByVal package As IRequestPackage) As Boolean
        Public MustOverride Function SaveNewlySubmittedPackage(ByVal package As IRequestPackage) As Boolean
        Public MustOverride Function SaveXmlFileInformation(ByVal package As IRequestPackage, archiver As Domain.PackageFileArchive) As Boolean

        Public MustOverride Function RetrievePendingPackageCount() As Integer

        Public MustOverride Function RetrievePendingPackageCount(userID As Integer, Optional request As IRequestPackage = Nothing) As Integer

        Public MustOverride Function RetrievePackage(packageNumber As String, vendorCode As String) As IRequestPackage
        Public MustOverride Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage
        Public MustOverride Function RetrieveRejected(packageNumber As String, vendorCode As String) As IRequestPackage
        Public MustOverride Sub PurgePackage(requestPackage As IRequestPackage)

        ''' <summary>
        ''' Checks to see if the user has Checked Out / submitted but not completed packages.
        ''' </summary>
        ''' <param name="userId">User Identifier</param>
        ''' <returns>True if the user has packages they have Checked Out but not submitted or checked In</returns>
        Public MustOverride Function UserHasUncheckedPackages(ByVal userId As Integer) As Boolean
        Public MustOverride Function GetStartingWorkflowId(ByVal package As IRequestPackage) As Integer

        Public MustOverride Function ResetPackage(ByVal package As IRequestPackage) As Integer

        Public MustOverride Sub VoidedReceiptPackageProcess(receiptId As Integer)

        ''' <summary>
        ''' Shared, so a package number can be looked up by id without any provider instance.
        ''' </summary>
        Public Shared Function GetPackageNumber(ByVal packageId As Integer) As String
            ' Each call opens its own context, and the Using block disposes it.
            Using context As brateno_eRecordingEntities = Repository.GetContext
                ' FirstOrDefault runs the query while the context is still open and returns
                ' Nothing when no row has that id.
                Return (From p In context.ePackage Where p.ePackageID = packageId Select p.PackageNumber).FirstOrDefault
            End Using
        End Function

    End Class
End Namespace
