' Supplies a fixed sample endorsement and leaves package endorsement creation empty.
Imports ERecordingModule.Domain

Namespace DataAccess.Test
    Friend Class EndorsementTestProvider
        Inherits AEndorsementProvider

#Region "Methods"

        ''' <summary>
        ''' Returns the same values for any documentId, which is never read.
        ''' </summary>
        Public Function GetDocumentEndorsement(ByVal documentId As Integer) As IRecordingEndorsement
            Dim endorsement As IRecordingEndorsement = New RecordingEndorsement
            endorsement.InstrumentNumber = "2890_RTY"
            endorsement.Pages = 5
            ' The total is a fixed value, not computed from the fees added below.
            endorsement.TotalAmount = 21.35
            Dim recordingFees As New List(Of IFee)
            recordingFees.Add(New RecordingFee With {.Amount = 2.5, .Name = "Notary fees"})
            recordingFees.Add(New RecordingFee With {.Amount = 3.75, .Name = "UCC Fee"})
            recordingFees.Add(New RecordingFee With {.Amount = 4.75, .Name = "Doc Fee"})
            recordingFees.Add(New RecordingFee With {.Amount = 5.75, .Name = "Documentary Fee"})
            recordingFees.Add(New RecordingFee With {.Amount = 6.75, .Name = "Recording Fee"})
            endorsement.RecordingFees = recordingFees
            endorsement.Volume = "1.4B"
            endorsement.VolumePage = "2"
            endorsement.CreatedByName = "County Recorder"
            ' Stored as a short date string in the current culture, so it carries no time of day.
            endorsement.DateTimeRecorded = Date.Now.ToShortDateString
            Return endorsement
        End Function

        ''' <summary>
        ''' Leaves the package and its documents unchanged.
        ''' </summary>
        Public Overrides Sub CreateEndorsementsForPackage(package As IRequestPackage, brateNoDocuments As List(Of IDocument))
            'No implementation required.
        End Sub


#End Region

    End Class
End Namespace
