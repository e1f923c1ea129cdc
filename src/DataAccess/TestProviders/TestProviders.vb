' Supplies a package provider for tests, built on APackageProvider, and a fixed workflow
' configuration string. Except for GetPackagesForQueue, the overrides have empty bodies. VB
' therefore returns each type's default from them: False for Boolean, 0 for Integer and Nothing
' for the package and sequence types. The workflow helper returns XML text describing one enabled
' workflow with a single ordered step.
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.Common
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.DataAccess.BaseProviders

Namespace DataAccess.TestProviders

#Region "Partials for package provider"

    Partial Friend Class PackageTestProvider

        Inherits APackageProvider

        Public Overrides Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean

        End Function

        Public Overrides Function GetAll(type As ProcessType) As IEnumerable(Of Common.Interfaces.IRequestPackage)

        End Function

        ''' <summary>
        ''' The filter argument is not consulted. The result is GetAll(ProcessType.NoXML) converted
        ''' with CType to IList, which gives Nothing whenever GetAll returns Nothing.
        ''' </summary>
        Public Overrides Function GetPackagesForQueue(filter As Common.Domain.PackageFilter) As System.Collections.Generic.IEnumerable(Of Common.Interfaces.IRequestPackage)
            Return CType(GetAll(ProcessType.NoXML), IList(Of Common.Interfaces.IRequestPackage))
        End Function

        Public Overrides Function RetrievePackageFromStorage(packageId As Integer) As IRequestPackage

        End Function

        Public Overrides Function SaveNewlySubmittedPackage(package As IRequestPackage) As Boolean

        End Function

        Public Overrides Function SaveXmlFileInformation(package As IRequestPackage, archiver As PackageFileArchive) As Boolean

        End Function

        Public Overrides Sub PurgePackage(requestPackage As Common.Interfaces.IRequestPackage)

        End Sub

        Public Overrides Function GetSinglePackageForQueue(packageId As Integer) As Common.Interfaces.IRequestPackage

        End Function

        Public Overrides Function IsPackageStatusReceived(ePackageId As Integer) As Boolean

        End Function

        Public Overrides Function RetrievePendingPackageCount() As Integer

        End Function

        Public Overrides Function UserHasUncheckedPackages(userId As Integer) As Boolean

        End Function

        ''' <summary>
        ''' This overload is separate from the parameterless one above. Its request parameter is
        ''' optional and defaults to Nothing.
        ''' </summary>
        Public Overrides Function RetrievePendingPackageCount(userID As Integer, Optional request As Common.Interfaces.IRequestPackage = Nothing) As Integer

        End Function

        Public Overrides Function GetStartingWorkflowId(package As Common.Interfaces.IRequestPackage) As Integer

        End Function

        Public Overrides Function ResetPackage(package As Common.Interfaces.IRequestPackage) As Integer

        End Function


        Public Overrides Sub VoidedReceiptPackageProcess(receiptId As Integer)

        End Sub
    End Class

#End Region

    Friend Class WorkflowOptionsTest
        ''' <summary>
        ''' The XML literal begins with a declaration, so VB builds an XDocument, and
        ''' XDocument.ToString leaves that declaration out of the returned text. The content is one
        ''' workflow, Process License, with one step, Create Receipt. The step's Instance names the
        ''' type ERecordingModule.Workflow.CreateReceipt, and its Order is 1 and Enabled is True.
        ''' </summary>
        Public Shared Function GetEnabledWorkflows() As String
            Return <?xml version="1.0" encoding="utf-8"?>
                   <Workflows>
                       <Workflow name="Process License">
                           <Step name="Create Receipt">
                               <Instance>ERecordingModule.Workflow.CreateReceipt</Instance>
                               <Order>1</Order>
                               <Enabled>True</Enabled>
                           </Step>
                       </Workflow>
                   </Workflows>.ToString()
        End Function
    End Class
End Namespace
