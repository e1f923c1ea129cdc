' Narrows a package query to packages that are still awaiting a final outcome, by layering a
' status filter over another query component.
#Region "Imports"

Imports ERecordingModule.DataAccess
Imports ERecordingModule.DataAccess.DynamicQuery

#End Region

Namespace DataAccess.Entity

#Region "PackageQueryByStatusOfNotAccepted"

    Friend Class PackageQueryByStatusOfNotAccepted
        Inherits QueryWrapper(Of PackageQueryRepository)

        ''' <summary>
        ''' The wrapped component supplies the base query that Query extends.
        ''' </summary>
        Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository))
            MyBase.New(queryComponent)
        End Sub

        ''' <summary>
        ''' Where on an IQueryable only extends the query expression, so nothing is read through
        ''' dbContext until the caller enumerates the result.
        ''' </summary>
        Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
            Dim baseQuery As System.Linq.IQueryable(Of PackageQueryRepository) = MyBase.Query(dbContext)

            ' Keeps only packages that are neither Accepted nor Rejected, on top of any filtering the
            ' wrapped query component already applies.
            Return baseQuery.Where(Function(data As PackageQueryRepository) data.Status.StatusID <> TypeDefinition.StatusType.Accepted And data.Status.StatusID <> TypeDefinition.StatusType.Rejected)

        End Function

    End Class

#End Region

End Namespace
