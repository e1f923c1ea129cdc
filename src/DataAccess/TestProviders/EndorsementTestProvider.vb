' Returns a fixed recording endorsement for any requested document, built fresh on each call with
' constant instrument, volume, page and fee values.
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.DataAccess.BaseProviders

Namespace DataAccess.TestProviders

    Friend Class EndorsementTestProvider
        Inherits AEndorsementProvider

        ''' <summary>
        ''' The documentId argument is never read, so every id, including zero or a negative one,
        ''' yields an endorsement with the same values.
        ''' </summary>
        Public Function GetDocumentEndorsement(ByVal documentId As Integer) As IRecordingEndorsement

            Dim endorsement As IRecordingEndorsement = New RecordingEndorsement()
            endorsement.InstrumentNumber = "2890_RTY"
            endorsement.Pages = 5
            endorsement.TotalAmount = 21.35D
            ' Five fees are attached in this order; the TotalAmount set above is assigned on its
            ' own and is not computed from these amounts.
            Dim fees As New List(Of IFee)
            fees.Add(New RecordingFee With {.Amount = 2.5D, .Name = "Notary fees"})
            fees.Add(New RecordingFee With {.Amount = 3.75D, .Name = "UCC Fee"})
            fees.Add(New RecordingFee With {.Amount = 4.75D, .Name = "Doc Fee"})
            fees.Add(New RecordingFee With {.Amount = 5.75D, .Name = "Documentary Fee"})
            fees.Add(New RecordingFee With {.Amount = 6.75D, .Name = "Recording Fee"})
            endorsement.RecordingFees = fees
            endorsement.Volume = "1.4B"
            endorsement.VolumePage = "2"
            endorsement.CreatedByName = "County Recorder"
            ' Converting to the short date string and back drops the time part, so the value is
            ' today at midnight, parsed with the current culture.
            endorsement.DateTimeRecorded = CDate(DateTime.Now.ToShortDateString())
            Return endorsement
        End Function

        Public Overrides Sub CreateEndorsementsForPackage(ByVal package As IRequestPackage, ByVal brateNoDocuments As List(Of IDocument))
        End Sub

    End Class

End Namespace
