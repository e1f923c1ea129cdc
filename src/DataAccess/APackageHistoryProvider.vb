' Abstract contract for a package's history. Derived providers add a history record either from a
' ready record or from a package with a status. They also list a package's records, remove them,
' and archive the package into a PackageFileArchive.
Imports System.Collections.Generic
Imports ERecordingModule.TypeDefinition
Namespace DataAccess
    Public MustInherit Class APackageHistoryProvider
        Public Const BrateNoResourcePath As String = "resource_path"

        Public MustOverride Sub CreateHistoricalRecord(ByVal record As ERecordingModule.Domain.IHistoricalRecord)

        Public MustOverride Sub CreateHistoricalRecord(ByVal package As ERecordingModule.Domain.IRequestPackage, ByVal status As StatusType)

        Public MustOverride Function GetHistoricalRecord(ByVal package As ERecordingModule.Domain.IRequestPackage) As IEnumerable(Of ERecordingModule.Domain.IHistoricalRecord)

        ''' <summary>
        ''' Declared Friend, so only code in this assembly can override or call the removal.
        ''' </summary>
        Friend MustOverride Sub RemoveHistoryForPackage(ByVal package As ERecordingModule.Domain.IRequestPackage)

        Public MustOverride Function ArchivePackage(ByVal package As ERecordingModule.Domain.IRequestPackage) As ERecordingModule.Domain.PackageFileArchive

    End Class
End Namespace
