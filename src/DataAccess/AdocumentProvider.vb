
Namespace DataAccess
    ''' <summary>
    ''' Define the required operations to retrieve the original documents from the Document Database Repository.
    ''' </summary>
    Public MustInherit Class ADocumentProvider

        ''' <summary>
        ''' Retrieves the documents in the original submission package from the Document Database Repository.
        ''' </summary>
        ''' <param name="ePackageId">Unique primary key of the eRecording package.</param>
        ''' <returns>An IEnumerable array of IDocument elements that can be enumerated through.</returns>
        Public MustOverride Function GetPackageDocuments(ByVal ePackageId As Integer) As IEnumerable(Of IDocument)

        ''' <summary>
        ''' Once the documents from the repository are stored in an entity, the method updates the ePackageDocument table and makes the relationships between the package and the documents.
        ''' </summary>
        ''' <param name="package">Package from the ePacket database containing the documents in the original submission.</param>
        Public MustOverride Sub CreatePackageDocumentRelationship(ByVal package As IRequestPackage)

        ''' <summary>
        ''' This method will retrieve the departmentId for Bulk uploaded packages in a submitted status.
        ''' </summary>
        ''' <param name="ePackageDepartmentId">Values greater than zero represent an assigned department</param>
        ''' <returns>An integer value of the department a Bulk package will be assigned if found in the DPUtility option table. When the ePackageDepartmentID is zero, the method returns -1 so no department is assigned. Ths option table is very similar to an application configuration file.</returns>
        Public MustOverride Function GetDepartment(ByVal ePackageDepartmentId As Integer?) As Integer
    End Class
End Namespace
