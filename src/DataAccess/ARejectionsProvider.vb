Imports ERecordingModule.Domain
Namespace DataAccess
    ''' <summary>
    ''' Contract for rejection reasons and their links to packages.
    ''' </summary>
    Public MustInherit Class ARejectionsProvider

        ''' <summary>
        ''' Gets all rejection reasons.
        ''' </summary>
        ''' <returns>The list of rejection reasons.</returns>
        Public MustOverride Function GetRejectionReasons() As IEnumerable(Of IRecordingError)
        ''' <summary>
        ''' Gets rejections having a certain validation filter type.
        ''' </summary>
        Public MustOverride Function GetRejectionReasons(validationFilterType As Global.ERecordingModule.TypeDefinition.ValidationFilterType) As IEnumerable(Of IRecordingError)
        ''' <summary>
        ''' Retrieves a specific rejection reason.
        ''' </summary>
        ''' <param name="reasonId">The identifier for the reason.</param>
        ''' <returns>The rejection reason.</returns>
        Public MustOverride Function GetRejectionReason(ByVal reasonId As Integer) As IRecordingError
        ''' <summary>
        ''' Saves the Rejection Reason.
        ''' </summary>
        ''' <param name="reason">IReasonRejection.</param>
        ''' <returns>ID for the RejectionReason saved.</returns>
        Public MustOverride Function SaveRejectionReason(ByVal reason As IRecordingError) As Integer
        ''' <summary>
        ''' Takes the reason object, not its identifier.
        ''' </summary>
        Public MustOverride Sub RemoveRejectionReason(ByVal reason As IRecordingError)
        ''' <summary>
        ''' Retrieves Rejections for a package.
        ''' </summary>
        ''' <param name="ePackageId">The Package Identifier</param>
        ''' <returns>ReasonRejections</returns>
        Public MustOverride Function GetRejectionsForPackage(ByVal ePackageId As Integer) As IEnumerable(Of IRecordingError)

        ''' <summary>
        ''' Being Friend MustOverride, this can only be implemented by classes inside this assembly,
        ''' so no outside assembly can inherit the provider.
        ''' </summary>
        Friend MustOverride Function ConvertData(ByVal rejectionsQuery As IEnumerable(Of ePackageRejections)) As IEnumerable(Of IRecordingError)

        ''' <summary>
        ''' Saves the relationships of a given Package and its Reason(s) of Rejection.
        ''' </summary>
        ''' <param name="package">IRequestPackage</param>
        ''' <returns>Boolean</returns>
        Public MustOverride Function SavePackageRejections(ByVal package As IRequestPackage, ByVal status As IStatus) As Boolean
        ''' <summary>
        ''' Counterpart of SavePackageRejections. It removes every rejection link for the package.
        ''' </summary>
        Public MustOverride Sub RemoveRejectionsForPackage(ByVal package As IRequestPackage)
    End Class
End Namespace
