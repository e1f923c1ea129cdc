Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
    ''' <summary>
    ''' The history of packages (ePackageHistory): written through HistorySqlProvider, read through
    ''' the entity context.
    ''' </summary>
    Friend Class HistoryProvider
        Inherits APackageHistoryProvider

        Public Overrides Sub CreateHistoricalRecord(ByVal record As IHistoricalRecord)
            Dim provider As New Sql.HistorySqlProvider
            provider.CreateRecord(record)
        End Sub

        ''' <summary>
        ''' Records the package in that status for the current clerk on this workstation.
        ''' </summary>
        Public Overrides Sub CreateHistoricalRecord(ByVal package As IRequestPackage, ByVal status As StatusType)
            CreateHistoricalRecord(New HistoricalRecord With {.ePackageId = package.ePackageId, .StatusId = status,
                                                             .UserId = Manager.BrateNoUser.UserID, .Workstation = Environment.MachineName})
        End Sub

        ''' <summary>
        ''' The package's records, oldest first.
        ''' </summary>
        Public Overrides Function GetHistoricalRecord(ByVal package As IRequestPackage) As IEnumerable(Of IHistoricalRecord)
            Using context = Repository.GetContext
                Dim rows = (From history In context.ePackageHistory
                            Where history.ePackageID = package.ePackageId
                            Order By history.DateTime, history.ID).ToList
                Return rows.Select(Function(row) CType(New HistoricalRecord With {.Id = row.ID, .ePackageId = row.ePackageID, .StatusId = row.StatusID,
                                                                                .EventDateTime = row.DateTime, .UserId = row.UserID,
                                                                                .Workstation = row.Workstation, .Details = row.Details}, IHistoricalRecord)).ToList
            End Using
        End Function

        Friend Overrides Sub RemoveHistoryForPackage(ByVal package As IRequestPackage)
            Dim provider As New Sql.HistorySqlProvider
            provider.DeleteHistoryForPackage(package)
        End Sub

        ''' <summary>
        ''' Stores the package's XML in its status folder under the resource_path option and returns
        ''' the archive.
        ''' </summary>
        Public Overrides Function ArchivePackage(ByVal package As IRequestPackage) As PackageFileArchive
            Dim archive As New PackageFileArchive(package)
            archive.Store()
            Return archive
        End Function
    End Class
End Namespace
