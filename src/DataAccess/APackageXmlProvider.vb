' Abstract contract for reading a package's stored XML and removing it within the assembly.
Namespace DataAccess
    Public MustInherit Class APackageXmlProvider
        Public MustOverride Function GetXmlForPackage(ByVal package As Domain.IRequestPackage) As String
        Friend MustOverride Sub RemoveXmlPackage(ByVal package As Domain.IRequestPackage)
    End Class
End Namespace
