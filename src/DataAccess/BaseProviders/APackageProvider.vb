Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.Domain
Imports System.Collections.Generic

Namespace DataAccess.BaseProviders
''' <summary>
''' Packages are keyed two ways. IsPackageNewSubmission, RetrievePackage and RetrieveRejected take a
''' package number plus a vendor code, while the storage, queue and status methods take the Int32
''' ePackageId. RetrievePendingPackageCount counts for all users or for one user, and the optional
''' request lets a caller leave that package out of the count.
''' </summary>
Public MustInherit Class APackageProvider

    ''' <summary>
    ''' Determine if the package passed in has already been submitted or not.  Then returns the opposing value of is in review.
    ''' </summary>
    ''' <param name="packageNumber"></param>
    ''' <param name="vendorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function IsPackageNewSubmission(ByVal packageNumber As String, ByVal vendorCode As String) As Boolean

    ''' <summary>
    ''' Return true if the current status is Received for the package.ePackageId
    ''' </summary>
    ''' <param name="ePackageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function IsPackageStatusReceived(ByVal ePackageId As Int32) As Boolean

    ''' <summary>
    ''' Save any changes that happend to this package
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function SavePackage(ByVal package As IRequestPackage) As Boolean

    ''' <summary>
    ''' Save just the newly submitted package
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function SaveNewlySubmittedPackage(ByVal package As IRequestPackage) As Boolean

    ''' <summary>
    ''' Save the xml file information
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function SaveXmlFileInformation(ByVal package As IRequestPackage, ByVal archiver As PackageFileArchive) As Boolean

    ''' <summary>
    ''' Get total number of pending unchecked out packages for all users
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrievePendingPackageCount() As Int32

    ''' <summary>
    ''' Get the total number of pending unchecked out packages for a specific user
    ''' </summary>
    ''' <param name="userID"></param>
    ''' <param name="request">For exceptional cases where the current request should not be counted.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrievePendingPackageCount(ByVal userID As Integer, Optional ByVal request As IRequestPackage = Nothing) As Int32

    ''' <summary>
    ''' Get all pending not checked out in review packages
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetAll(ByVal type As ProcessType) As IEnumerable(Of IRequestPackage)

    ''' <summary>
    ''' Retrieve the pending packages associated with the given PackageFilter object that match the Request filters.
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetPackagesForQueue(ByVal filter As PackageFilter) As IEnumerable(Of IRequestPackage)

    ''' <summary>
    ''' Retrieve a single package from either the Inbound or Pending tables.
    ''' </summary>
    ''' <param name="packageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetSinglePackageForQueue(ByVal packageId As Int32) As IRequestPackage

    ''' <summary>
    ''' Return the package that was recorded with the correct package number and vendor code
    ''' </summary>
    ''' <param name="packageNumber"></param>
    ''' <param name="vendorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrievePackage(ByVal packageNumber As String, ByVal vendorCode As String) As IRequestPackage

    ''' <summary>
    ''' Return the package that was recorded with the correct package number and vendor code
    ''' </summary>
    ''' <param name="packageNumber"></param>
    ''' <param name="vendorCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrieveRejected(ByVal packageNumber As String, ByVal vendorCode As String) As IRequestPackage

    ''' <summary>
    ''' Return the package from the storage location
    ''' </summary>
    ''' <param name="packageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function RetrievePackageFromStorage(ByVal packageId As Int32) As IRequestPackage

    ''' <summary>
    ''' Remove package after all of the information has either been archived, rejected or completed.
    ''' </summary>
    ''' <param name="requestPackage"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub PurgePackage(ByVal requestPackage As IRequestPackage)

    ''' <summary>
    ''' Check to see if User Has Unchecked Packages
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function UserHasUncheckedPackages(ByVal userId As Integer) As Boolean

    ''' <summary>
    ''' Determine the id of the workflow step that this package should be processed at first, this is the current step.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetStartingWorkflowId(ByVal package As IRequestPackage) As Int32


    ''' <summary>
    ''' Reset the package to Initial point. This will change the status to NEW, remove all file archives, package images, document images, and delete all current unvalidated data.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns>The current status id</returns>
    ''' <remarks></remarks>
    Public MustOverride Function ResetPackage(ByVal package As IRequestPackage) As Int32

    ''' <summary>
    ''' Take care of the Voided receipt process and mark the receipt as voided when successful.
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub VoidedReceiptPackageProcess(ByVal receiptId As Int32)

    ''' <summary>
    ''' Get a package from storage. If the package is not currently in re-hydrated state, re-hydrate it and then
    ''' initialize workflow process queue manager.
    ''' </summary>
    ''' <param name="packageId">The ePackage.ePackageID value to retrieve</param>
    ''' <param name="packageConverter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function GetSinglePackageForViewing(ByVal packageId As Int32, ByVal packageConverter As IConversionController) As IRequestPackage
        ' Goes through Repository.Packages rather than Me. The id must exist in storage, because
        ' the result is dereferenced without a Nothing check.
        Dim package = Repository.Packages.RetrievePackageFromStorage(packageId)
        ' Rehydration only runs when the package is not already rehydrated, so repeated calls
        ' never convert it twice. The converter is only used in that case.
        If Not package.IsRehydrated Then
            packageConverter.Rehydrate(package)
        End If
        ' Runs on every call and always after any rehydration, including for packages that were
        ' already rehydrated.
        Repository.Workflows.InitializeQueueManagerForPackage(package)
        Return package
    End Function

    ''' <summary>
    ''' Get PackageNumber from Package.PackageNumber for package by ePackageId
    ''' </summary>
    ''' <param name="packageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPackageNumber(ByVal packageId As Integer) As String

        ' Shared, so it can be called without a provider instance.
        Dim context As brateno_eRecordingEntities = Repository.GetContext()

        ' FirstOrDefault on the projected PackageNumber gives Nothing when no ePackage row has
        ' this id.
        Dim result = (From p In context.ePackage Where p.ePackageID = packageId _
                      Select p.PackageNumber).FirstOrDefault

        ' An unknown id yields Nothing, not an exception.
        Return result
    End Function
End Class
End Namespace
