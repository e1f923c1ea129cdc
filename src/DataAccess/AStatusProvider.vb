' Abstract contract for looking up a package's status by its id.
Namespace DataAccess
    Public MustInherit Class AStatusProvider
        Public MustOverride Function GetPackageStatus(ByVal packageId As Integer) As IStatus
    End Class
End Namespace
