' Supplies a fixed sample endorsement for testing: every call, whatever the document ID, returns
' the same instrument number, page count, total, five named fees, volume and recorder name.
Imports System.Collections.Generic
Namespace Test
Public Class EndorsementTestProvider
    Inherits ERecordingModule.DataAccess.AEndorsementProvider
    Public Overrides Function GetDocumentEndorsement(ByVal documentId As Integer) As IRecordingEndorsement

        Dim endorsement = New RecordingEndorsement()

        endorsement.InstrumentNumber = "2890_RTY"
        endorsement.Pages = 5
        endorsement.TotalAmount = 21.35D
        Dim lst As List(Of IFee) = New List(Of IFee)()
        lst.Add(New RecordingFee() With {.Amount = CDec(2.5), .Name = "Notary fees"})
        lst.Add(New RecordingFee() With {.Amount = CDec(3.75), .Name = "UCC Fee"})
        lst.Add(New RecordingFee() With {.Amount = CDec(4.75), .Name = "Doc Fee"})
        lst.Add(New RecordingFee() With {.Amount = CDec(5.75), .Name = "Documentary Fee"})
        lst.Add(New RecordingFee() With {.Amount = CDec(6.75), .Name = "Recording Fee"})

        endorsement.RecordingFees = lst
        endorsement.Volume = "1.4B"
        endorsement.VolumePage = "2"
        endorsement.CreatedByName = "County Recorder"
        ' The recorded date is today, formatted with the current culture's short date pattern, so
        ' it changes between runs and machines.
        endorsement.DateTimeRecorded = System.DateTime.Now.ToShortDateString
        Return endorsement
    End Function
End Class
End Namespace
