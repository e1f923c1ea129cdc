Namespace DataAccess.Entity

    ''' <summary>
    ''' Reads package XML through the entity context but deletes it through the SQL provider.
    ''' </summary>
    Public Class PackageXmlProvider
        Inherits APackageXmlProvider


        Public Overrides Function GetXmlForPackage(package As IRequestPackage) As String

            ' The Using block disposes the context on either return path.
            Using db = Repository.GetContext()

            ' With no OrderBy, if several rows share the package id, the database decides which
            ' FullXML comes first.
            Dim xml = (From packageXml In db.ePackageXML Where packageXml.ePackageID = package.ePackageId Select packageXml.FullXML).FirstOrDefault()

            ' With no rows the query yields Nothing, so callers receive an empty string instead.
            If xml IsNot Nothing Then
                Return xml
            End If

            Return String.Empty
            End Using
        End Function

        Friend Overrides Sub RemoveXmlPackage(package As IRequestPackage)
            ' Deletion bypasses the entity context.
            Dim provider As New DataAccess.Sql.PackageXmlSqlProvider
            provider.DeletePackagesXml(package)
        End Sub

    End Class

End Namespace
