' Archives a request package by creating a new Sql-namespace HistoryProvider on each call, handing
' it the package and returning its Boolean result unchanged.
Imports ERecordingModule.Sql

Namespace Entity
Public Class HistoryProvider
    Inherits DataAccess.APackageHistoryProvider
    Public Overrides Function ArchivePackage(package As IRequestPackage) As Boolean

        Dim provider As New ERecordingModule.Sql.HistoryProvider

        Return provider.ArchivePackage(package)

    End Function

End Class
End Namespace
