' Narrows a base package query to the rows matching one package filter from the filters tool, for
' example packages in draft or exported packages transferred in a given window. The public
' constructor stores the filter, and Query later builds on the base class's query, picking one
' status, date or queue condition by the filter's type. The returned IQueryable is only composed
' here, so the conditions run wherever the caller enumerates or counts it.
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.DataAccess.BaseProviders.DynamicQuery
Imports ERecordingModule.Common.Domain

Namespace DataAccess.EntityProvider.DynamicQueries

   ''' <summary>
   ''' This class is to be used for all filters that starts 
   ''' with the letter "Package" located in the left box of the filters
   ''' tool. Construction with this class is useful for getting a counts
   ''' of documents that are in certain state such as Exported Documents
   ''' transferred yesterday.
   ''' </summary>
   Friend Class PackageQueryFiltered
      Inherits QueryWrapper(Of PackageQueryRepository)

      ''' <summary>
      ''' Read by every branch of Query. It supplies the type that chooses the branch, the date
      ''' window for the "Yesterday" filters and the queue for the QA filters.
      ''' </summary>
      Private ReadOnly _filter As PackageFilter

      ''' <summary>
      ''' Passes the component to the base class but never assigns _filter.
      ''' </summary>
      Private Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository))
         MyBase.New(queryComponent)
      End Sub

      ''' <summary>
      ''' The filter is stored as given. Query reads its FilterType first, before any branch is
      ''' chosen.
      ''' </summary>
      Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal filter As PackageFilter)
         MyBase.New(queryComponent)
         _filter = filter
      End Sub

      Public Overrides Function Query(ByVal dbContext As brateno_eRecordingEntities) As System.Linq.IQueryable(Of PackageQueryRepository)
         ' Each branch adds its Where condition on top of this base query, so whatever the base
         ' class already restricts still applies.
         Dim qry = MyBase.Query(dbContext)
         Select Case _filter.FilterType
            'Draft
            Case PackageFilterType.DraftPackages
               Return From data As PackageQueryRepository In qry
                       Where (data.Status.StatusID = DocumentStatus.Draft)
            ' Both ends of the window are inclusive. A package received exactly at EndRange or
            ' exactly at BeginRange is counted.
            Case PackageFilterType.DraftYesterdayPackages
               Return From r As PackageQueryRepository In qry
                     Where r.Status.StatusID = DocumentStatus.Draft AndAlso r.Package.DateTimeReceived <= _filter.EndRange.Value AndAlso r.Package.DateTimeReceived >= _filter.BeginRange


            'Audit Package
            Case PackageFilterType.AuditPackagesWillExpire
               ' Uses the same condition as AuditPackages, audit status with no date or queue
               ' test, so both filter types return the same rows.
               Return From r As PackageQueryRepository In qry
                      Where r.Status.StatusID = DocumentStatus.Audit

            Case PackageFilterType.AuditPackages
               Return From r As PackageQueryRepository In qry
                       Where r.Status.StatusID = DocumentStatus.Audit

            Case PackageFilterType.AuditYesterdayPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = DocumentStatus.Audit AndAlso r.Package.DateTimeReceived <= _filter.EndRange.Value AndAlso r.Package.DateTimeReceived >= _filter.BeginRange)

            ' Audit packages count here only if their WorkflowTaskID equals the filter's QueueId,
            ' so the QA filters depend on QueueId being set.
            Case PackageFilterType.QAPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = DocumentStatus.Audit AndAlso r.Package.WorkflowTaskID = _filter.QueueId)

            Case PackageFilterType.QAYesterdayPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = DocumentStatus.Audit AndAlso r.Package.DateTimeReceived <= _filter.EndRange.Value AndAlso r.Package.DateTimeReceived >= _filter.BeginRange AndAlso r.Package.WorkflowTaskID = _filter.QueueId)

            'Rejected Packages
            Case PackageFilterType.RejectedPackages
               Return From r As PackageQueryRepository In qry
                        Where r.Status.StatusID = DocumentStatus.Reject

            Case PackageFilterType.RejectedYesterdayPackages
               Return From r As PackageQueryRepository In qry
                       Where r.Status.StatusID = DocumentStatus.Reject AndAlso r.Package.DateTimeReceived <= _filter.EndRange.Value AndAlso r.Package.DateTimeReceived >= _filter.BeginRange


            'Released
            Case PackageFilterType.ReleasedPackages
               Return From r As PackageQueryRepository In qry
                        Where (r.Status.StatusID = DocumentStatus.Release)

            Case PackageFilterType.ReleasedYesterdayPackages
               Return From r As PackageQueryRepository In qry
                        Where (r.Status.StatusID = (DocumentStatus.Release)) AndAlso r.Package.DateTimeReceived <= _filter.EndRange.Value AndAlso r.Package.DateTimeReceived >= _filter.BeginRange

            ' Together with ExportedPackages, splits released packages by whether their export has
            ' a transfer time. A released row falls in exactly one of the two.
            Case PackageFilterType.ReleasedWaitingToBeExportedPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = (DocumentStatus.Release)) AndAlso r.Package.Document.Export.DateTimeTransferred Is Nothing

            Case PackageFilterType.ExportedPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = (DocumentStatus.Release)) AndAlso r.Package.Document.Export.DateTimeTransferred IsNot Nothing

            ' Tests only the export's error flag, so a released package can match this filter and
            ' also one of the two filters above.
            Case PackageFilterType.ReleasedWithErrorPackages
               Return From r As PackageQueryRepository In qry
                       Where (r.Status.StatusID = (DocumentStatus.Release)) AndAlso r.Package.Document.Export.HasError = True


            ' Has no status condition and uses the export's transfer time instead of the receive
            ' time. A package whose export has no transfer time fails both comparisons and is left
            ' out.
            Case PackageFilterType.ExportedYesterdayPackages
               Return From r As PackageQueryRepository In qry
                        Where r.Package.Document.Export.DateTimeTransferred <= _filter.EndRange AndAlso
                              r.Package.Document.Export.DateTimeTransferred >= _filter.BeginRange
            ' Filter types with no branch of their own reach this empty case.
            Case Else
         End Select
      End Function


   End Class

End Namespace
