' Holds the recording result for one document: who recorded it and when, page count, fees and
' total, volume and page, instrument and receipt numbers, and sequence. Strings default to empty,
' numbers to zero and fees to an empty list, so only DateTimeRecorded can be missing.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
    Public Class RecordingEndorsement
        Implements ERecordingModule.Common.Interfaces.IRecordingEndorsement

        Public Property CreatedByName As String = String.Empty Implements IRecordingEndorsement.CreatedByName

        Public Property DateTimeRecorded As Date? Implements IRecordingEndorsement.DateTimeRecorded

        ''' <summary>
        ''' Reads the auto-property's backing field; a time of 14:05:09 comes out on a 12-hour clock
        ''' as 02:05:09 PM after the month/day/year part, and no value gives Nothing, not an empty
        ''' string.
        ''' </summary>
        Public ReadOnly Property DateTimeRecordedText As String Implements IRecordingEndorsement.DateTimeRecordedText
            Get
                If _dateTimeRecorded.HasValue Then
                    Return _dateTimeRecorded.Value.ToString("MM/dd/yyyy hh:mm:ss tt")
                End If
                Return Nothing
            End Get
        End Property

        Public Property Pages As Integer = 0 Implements IRecordingEndorsement.Pages

        ''' <summary>
        ''' TotalAmount is set on its own and is not summed from these fees.
        ''' </summary>
        Public Property RecordingFees As New List(Of Interfaces.IFee) Implements IRecordingEndorsement.RecordingFees

        Public Property TotalAmount As Decimal = 0D Implements IRecordingEndorsement.TotalAmount

        Public Property Volume As String = String.Empty Implements IRecordingEndorsement.Volume

        Public Property VolumePage As String = String.Empty Implements IRecordingEndorsement.VolumePage

        Public Property InstrumentNumber As String = String.Empty Implements IRecordingEndorsement.InstrumentNumber

        Public Property ReceiptNumber As String = String.Empty Implements IRecordingEndorsement.ReceiptNumber

        Public Property DocSequence As Integer = 0 Implements IRecordingEndorsement.DocSequence
    End Class

End Namespace
