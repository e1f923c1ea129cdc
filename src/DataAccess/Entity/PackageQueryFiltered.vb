Imports ERecordingModule.Domain
Imports ERecordingModule.DataAccess.DynamicQuery
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.DataAccess.EntityExtensions.eRecording
Imports System.Linq.Expressions

Namespace DataAccess.Entity
    ''' <summary>
    ''' Wraps another package query component and narrows its results to the single filter given at
    ''' construction.
    ''' </summary>
    Friend Class PackageQueryFiltered
        Inherits QueryWrapper(Of PackageQueryRepository)

        Private _filter As PackageFilter

        Private Sub New(queryComponent As QueryComponent(Of PackageQueryRepository))
            MyBase.New(queryComponent)
        End Sub

        Sub New(queryComponent As QueryComponent(Of PackageQueryRepository), filter As PackageFilter)
            MyBase.New(queryComponent)
            _filter = filter
        End Sub

        ''' <summary>
        ''' The lambdas read _filter when the query runs, not when this is called, so later changes
        ''' to the filter change the results.
        ''' </summary>
        Public Overrides Function Query(dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
            Select Case _filter.FilterType
                Case PackageFilterType.Available
                    Return MyBase.Query(dbContext).Where(Function(data) data.Status.StatusID = 2)
                Case PackageFilterType.CheckedOut
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 1)
                Case PackageFilterType.InProgress
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 4)
                Case PackageFilterType.CompletedAndApproved
                    ' Both date bounds are inclusive. BeginRange and EndRange must hold values
                    ' when the query runs. Packages with no received date never match.
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 2 _
                        And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                        And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.Completed
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 1 _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.Approved
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 4 _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.DateRange
                    Return MyBase.Query(dbContext).Where(Function(r) r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?))
                Case PackageFilterType.Rejected
                    ' Only packages whose workflow task matches the filter's queue are kept.
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 1 _
                       And r.Package.WorkflowTaskID = _filter.QueueId)
                Case PackageFilterType.ClosedAndUnapproved
                    Return MyBase.Query(dbContext).Where(Function(r) r.Status.StatusID = 1 _
                       And r.Package.DateTimeReceived.Value <= _filter.EndRange.Value _
                       And r.Package.DateTimeReceived >= CType(_filter.BeginRange.Value, DateTime?) _
                       And r.Package.WorkflowTaskID = _filter.QueueId)
            End Select
            ' A filter type with no case here returns Nothing, not an empty query, so callers must
            ' check for it.
            Return Nothing
        End Function
    End Class
End Namespace
