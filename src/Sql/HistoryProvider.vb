' Declares a data-helper class whose one method takes a request package to archive.
Imports System.Data.SqlClient
Imports ERecordingModule.DataAccess

Namespace Sql
Public Class HistoryProvider
    Inherits ADataHelper

    Public Function ArchivePackage(ByVal package As IRequestPackage) As Boolean
    End Function
End Class

End Namespace
