Namespace DataAccess.Entity
    ''' <summary>
    ''' Endorses each document of a package from its recorded document of the same sequence.
    ''' </summary>
    Friend Class EndorsementProvider
        Inherits AEndorsementProvider

        ''' <summary>
        ''' A document without a recorded document keeps its endorsement.
        ''' </summary>
        Public Overrides Sub CreateEndorsementsForPackage(ByVal package As IRequestPackage, ByVal brateNoDocuments As List(Of IDocument))
            For Each erecDoc In package.FindDocuments
                Dim recorded = brateNoDocuments.Find(Function(d) d.DocumentSequence = erecDoc.Sequence)
                If recorded IsNot Nothing Then
                    erecDoc.RecordingEndorsement = New RecordingEndorsement With {.InstrumentNumber = recorded.Number, .CreatedByName = recorded.CreatedByName,
                        .ReceiptNumber = recorded.ReceiptNumber, .Pages = If(recorded.Pages, 0), .DateTimeRecorded = recorded.RecordedDate,
                        .Volume = If(recorded.Instrument Is Nothing, String.Empty, recorded.Instrument.Book), .VolumePage = If(recorded.Instrument Is Nothing, String.Empty, recorded.Instrument.Page),
                        .RecordingFees = recorded.TransactionFees.ToList, .TotalAmount = recorded.TotalAmount, .DocSequence = recorded.DocumentSequence}
                End If
            Next
        End Sub
    End Class
End Namespace
