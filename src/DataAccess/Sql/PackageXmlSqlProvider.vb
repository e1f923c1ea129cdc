' Removes every ePackageXML row whose ePackageId matches the given package, through the inherited
' Delete helper.
Namespace DataAccess.Sql
    Friend Class PackageXmlSqlProvider
        Inherits ADataHelper

        Sub DeletePackagesXml(ByVal package As IRequestPackage)

            Dim Params As New List(Of IDbDataParameter)
            Params.Add(New Parameter("@PackageId", package.ePackageId))
            Me.Delete("DELETE FROM ePackageXML WHERE ePackageId = @PackageId", Params)

        End Sub

    End Class
End Namespace
