Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity


    ''' <summary>
    ''' Reads go through an entity context from Repository.GetContext, while every save and remove
    ''' creates a DataAccess.Sql.RejectionsProvider for that one call and hands the work to it.
    ''' </summary>
    Public Class RejectionsProvider
        Inherits ARejectionsProvider


        ''' <summary>
        ''' Loads every reason row into a list and returns it before the context is disposed. The
        ''' overload, GetRejectionReason and the filters all start from this full list.
        ''' </summary>
        Public Overrides Function GetRejectionReasons() As IEnumerable(Of IRecordingError)
            Using db = Repository.GetContext()
            Dim reasons = From rej In db.eRejectionReasons Select rej

            Dim results As New List(Of IRecordingError)

            For Each reason As eRejectionReason In reasons
                ' A reason with a null Active counts as active, and a null SortOrder sorts as 0,
                ' so it comes before any positive order.
                results.Add(New RecordingError() With {.RejectionReasonId = reason.eRejectionReasonID, .Message = reason.Reason,
                                                       .IsActive = If(reason.Active, True), .SortOrder = If(reason.SortOrder, 0)})
            Next

            Return results
            End Using
        End Function

        ''' <summary>
        ''' Sorted orders the reasons by SortOrder, Active keeps the active ones, SortedActive does both.
        ''' </summary>
        Public Overrides Function GetRejectionReasons(ByVal validationFilterType As ValidationFilterType) As IEnumerable(Of IRecordingError)
            ' Filtering and ordering run in memory on the full list. OrderBy is stable, so reasons
            ' with equal SortOrder keep their load order. ToList returns a finished list rather
            ' than a deferred query.
            Dim reasons = GetRejectionReasons()
            If validationFilterType = ValidationFilterType.Active OrElse validationFilterType = ValidationFilterType.SortedActive Then
                reasons = reasons.Where(Function(reason) reason.IsActive)
            End If
            If validationFilterType = ValidationFilterType.Sorted OrElse validationFilterType = ValidationFilterType.SortedActive Then
                reasons = reasons.OrderBy(Function(reason) reason.SortOrder)
            End If
            Return reasons.ToList
        End Function

        Public Overrides Function GetRejectionReason(ByVal reasonId As Integer) As IRecordingError
            ' Each call reloads every reason. It returns Nothing when no reason has this id.
            Return GetRejectionReasons().Where(Function(reason) reason.RejectionReasonId = reasonId).FirstOrDefault
        End Function

        Public Overrides Function SaveRejectionReason(ByVal reason As IRecordingError) As Integer
            ' The Sql provider's result is passed through: the existing id on an update, or the
            ' new identity on an insert.
            Dim provider As New DataAccess.Sql.RejectionsProvider
            Return provider.SaveRejectionReason(reason)
        End Function

        Public Overrides Sub RemoveRejectionReason(ByVal reason As IRecordingError)
            Dim provider As New DataAccess.Sql.RejectionsProvider
            provider.RemoveRejectionReason(reason)
        End Sub

        ''' <summary>
        ''' Each result pairs a package rejection row with its reason text.
        ''' </summary>
        Public Overrides Function GetRejectionsForPackage(ePackageId As Integer) As IEnumerable(Of IRecordingError)
            Using db = Repository.GetContext()
                ' ToList runs the query inside this context, because ConvertData opens and
                ' disposes a context of its own.
                Return ConvertData(db.ePackageRejections.Where(Function(row) row.ePackageID = ePackageId).ToList)
            End Using
        End Function

        Friend Overrides Function ConvertData(ByVal rejectionsQuery As IEnumerable(Of ePackageRejections)) As IEnumerable(Of IRecordingError)
            Using db = Repository.GetContext()

                ' The reason table is loaded with ToList, so this join runs in memory. A rejection
                ' whose reason id has no reason row is left out of the results.
                Dim reasons = (From package In rejectionsQuery
                               Join rej In db.eRejectionReasons.ToList On package.eRejectionReasonID Equals rej.eRejectionReasonID
                              )

                ' Results are copied into a list while the context is still open. A deferred query
                ' returned from here would run after the context is disposed.
                Dim results As New List(Of IRecordingError)

                For Each reason In reasons
                    ' PRIADocIndex is nullable. A missing index is reported as 0.
                    Dim priaDocIndex As Integer = If(reason.package.PRIADocIndex, 0)

                    ' The message comes from the rejection row's own eRejectionText. The reason
                    ' row supplies only the id.
                    results.Add(New RecordingError() With {.RejectionReasonId = reason.rej.eRejectionReasonID,
                                                           .PRIADocumentIndex = priaDocIndex,
                                                           .Message = reason.package.eRejectionText,
                                                           .Id = reason.package.ID
                                                           })
                Next

                Return results
            End Using
        End Function

        ''' <summary>
        ''' Rejections are written through the Sql provider, while reads here use the entity
        ''' context.
        ''' </summary>
        Public Overrides Function SavePackageRejections(package As IRequestPackage, status As IStatus) As Boolean
            Dim provider As New DataAccess.Sql.RejectionsProvider
            ' Only ePackageId is passed, so the package must already hold its saved id.
            Return provider.SavePackageRejections(package.ePackageId, status)
        End Function

        Public Overrides Sub RemoveRejectionsForPackage(ByVal package As IRequestPackage)
            Dim provider As New DataAccess.Sql.RejectionsProvider
            ' Deletes every rejection row stored for this package id.
            provider.RemoveRejectionsForPackage(package)
        End Sub

    End Class

End Namespace
