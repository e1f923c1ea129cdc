' Narrows the package query produced by the wrapped query component according to a PackageFilter.
' The filter type chooses the conditions: a status (accepted, received or rejected), an inclusive
' received-date range, a workflow task queue, or a mix of these. The base query is built first,
' and one Where clause is added on top of it.
Imports ERecordingModule.Domain
Imports ERecordingModule.DataAccess.DynamicQuery
Imports ERecordingModule.TypeDefinition
Imports System.Linq.Expressions

Namespace DataAccess.Entity
    Friend Class PackageQueryFiltered
        Inherits QueryWrapper(Of PackageQueryRepository)

        ''' <summary>
        ''' Holds the filter type, date bounds and queue id that Query reads each time it runs.
        ''' </summary>
        Private _filter As PackageFilter

        Private Sub New(queryComponent As QueryComponent(Of PackageQueryRepository))
            MyBase.New(queryComponent)
        End Sub

        ''' <summary>
        ''' The filter is only stored here and is read later, so changes to it before Query runs
        ''' affect the result.
        ''' </summary>
        Sub New(queryComponent As QueryComponent(Of PackageQueryRepository), filter As PackageFilter)
            MyBase.New(queryComponent)
            _filter = filter
        End Sub

        ''' <summary>
        ''' Exactly one Case branch matches, and each one adds a single Where to the base query, so
        ''' the conditions are combined with the wrapped component's own conditions.
        ''' </summary>
        Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
            Select Case _filter.FilterType
                Case PackageFilterType.AcceptedOnly
                    Return MyBase.Query(dbContext).Where(Function(data) data.Status.StatusID = StatusType.Accepted)
                Case PackageFilterType.PendingOnly
                    ' The "pending" filters select the Received status.
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Received)
                Case PackageFilterType.RejectedOnly
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Rejected)
                Case PackageFilterType.AcceptedWithinRange
                    ' Both bounds are inclusive and include the time of day. With a range from 1
                    ' Jan 00:00 to 31 Jan 00:00, a package received at 31 Jan 10:00 falls outside
                    ' it.
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Accepted _
                        And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                        And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.PendingWithinRange
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Received _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.RejectedWithinRange
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Rejected _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.RangeOnly
                    Return MyBase.Query(dbContext).Where(Function(r) r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                ' WorkflowTaskID is matched against QueueId, and no date condition is applied.
                Case PackageFilterType.PendingInQueue
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Received _
                       And r.Package.WorkflowTaskID = _filter.QueueId)
                Case PackageFilterType.PendingWithinRangeInQueue
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = StatusType.Received _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?) _
                       And r.Package.WorkflowTaskID = _filter.QueueId)
            End Select
            ' Any filter type not listed above returns Nothing instead of a query.
            Return Nothing
        End Function
    End Class
End Namespace
