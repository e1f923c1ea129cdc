Imports ERecordingModule.DataAccess

Namespace Entity


    Public Class RejectionsProvider
        Inherits ARejectionsProvider


        Public Overrides Function GetRejectionReasons() As IEnumerable(Of Interfaces.IRecordingError)
            Dim db = DataController.GetContext()
            Dim reasons = From rej In db.eRejectionReasons Select rej

            Dim results As New List(Of IRecordingError)

            For Each reason As eRejectionReasons In reasons
                results.Add(New RecordingError() With {.RejectionReasonId = reason.eRejectionReasonID, .RejectionReason = reason.Reason})
            Next

            Return results
        End Function

        ''' <summary>
        ''' Each result pairs a package rejection row with its reason text.
        ''' </summary>
        Public Overrides Function GetRejectionsForPackage(ePackageId As Integer) As IEnumerable(Of Interfaces.IRecordingError)
            Using db = DataController.GetContext()

                Dim reasons = (From package In db.ePackageRejections
                               Join rej In db.eRejectionReasons On package.eRejectionReasonID Equals rej.eRejectionReasonID
                              )

                ' Results are copied into a list while the context is still open. A deferred query
                ' returned from here would run after the context is disposed.
                Dim results As New List(Of IRecordingError)

                For Each reason In reasons
                    ' PRIADocIndex is nullable. A missing index is reported as 0.
                    Dim priaDocIndex As Integer = If(reason.package.PRIADocIndex, 0)

                    results.Add(New RecordingError() With {.RejectionReasonId = reason.rej.eRejectionReasonID,
                                                           .RejectionReason = reason.rej.Reason,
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
        Public Overrides Function SavePackageRejections(ePackageID As Integer, status As Interfaces.IStatus) As Boolean
            Dim provider As New ERecordingModule.Sql.RejectionsProvider
            Return provider.SavePackageRejections(ePackageID, status)
        End Function

    End Class

End Namespace
