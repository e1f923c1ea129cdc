Imports ERecordingModule.DataAccess

Namespace Entity

    Public Class PackageXmlProvider
        Inherits APackageXmlProvider


        Public Overrides Function GetXmlForPackage(packageId As Integer) As String

            Dim db = DataController.GetContext()

            Dim xml = (From package In db.ePackageXML Select package.FullXML).FirstOrDefault()

            ' With no rows the query yields Nothing, so callers receive an empty string instead.
            If xml IsNot Nothing Then
                Return xml
            End If

            Return String.Empty
        End Function

    End Class

End Namespace
