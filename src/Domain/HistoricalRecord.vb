' Records one event in a package's history: the package id, the status it reached, the user and
' workstation, when it happened, and free-text details. The status is written only as an integer
' through StatusId, which also sets the typed StatusType, and Title is derived from that status by
' GetTitle. Two getters supply fallbacks instead of empty values: EventDateTime falls back to the
' current time and Workstation to the machine name.
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Public Class HistoricalRecord
        Implements ERecordingModule.Domain.IHistoricalRecord

        ''' <summary>
        ''' Title texts that GetTitle picks by status; EventTitle covers every status without an
        ''' entry of its own.
        ''' </summary>
        Public Const EventTitle As String = "Event"
        Public Const AcceptedTitle As String = "Accepted"
        Public Const RejectedTitle As String = "Rejected"
        Public Const ReceivedTitle As String = "Received"
        Public Const ErrorTitle As String = "Error"
        Public Const ResetTitle As String = "Reset"

        Private _details As String = String.Empty
        Private _ePackageId As Integer = 0
        Private _eventDateTime As Nullable(Of DateTime)
        Private _id As Integer = 0
        Private _statusId As Integer = 0
        Private _statusType As ERecordingModule.TypeDefinition.StatusType
        Private _title As String = String.Empty
        Private _workstation As String = String.Empty
        Private _userId As Integer = 0

        Public Property Details As String Implements IHistoricalRecord.Details
            Get
                Return _details
            End Get
            Set(value As String)
                _details = value
            End Set
        End Property

        Public Property ePackageId As Integer Implements IHistoricalRecord.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                Me._ePackageId = value
            End Set
        End Property

        ''' <summary>
        ''' While no time has been set, each read returns the current clock time, so two reads of an
        ''' unset record can differ; assigning a value fixes it.
        ''' </summary>
        Public Property EventDateTime As Date Implements IHistoricalRecord.EventDateTime
            Get
                If _eventDateTime.HasValue Then
                    Return _eventDateTime.Value
                Else
                    Return DateTime.Now
                End If
            End Get
            Set(value As Date)
                _eventDateTime = value
            End Set
        End Property

        Public Property Id As Integer Implements IHistoricalRecord.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Public Property StatusId As Integer Implements IHistoricalRecord.StatusId
            Get
                Return Me._statusId
            End Get
            Set(value As Integer)
                Me._statusId = value
                ' Converts the integer to the status enum, keeping StatusType in step with
                ' StatusId; this setter is the only way StatusType changes.
                _statusType = value
            End Set
        End Property

        Public ReadOnly Property StatusType As TypeDefinition.StatusType Implements IHistoricalRecord.StatusType
            Get
                Return _statusType
            End Get
        End Property

        Public ReadOnly Property Title As String Implements IHistoricalRecord.Title
            Get
                Return GetTitle(Me._statusType)
            End Get
        End Property

        Public Property UserId As Integer Implements IHistoricalRecord.UserId
            Get
                Return Me._userId
            End Get
            Set(value As Integer)
                Me._userId = value
            End Set
        End Property

        Public Property Workstation As String Implements IHistoricalRecord.Workstation
            Get
                ' An unset record reports the machine it is read on, while a record set to Nothing
                ' or empty stores and reports 'Unknown'; a new record reads as the local machine
                ' name, but after Workstation = "" it reads 'Unknown'.
                If String.IsNullOrEmpty(_workstation) Then
                    Return System.Environment.MachineName
                Else
                    Return Me._workstation
                End If
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    Me._workstation = "Unknown"
                Else
                    Me._workstation = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Maps the status to one of the title constants and also caches it in _title, which only
        ''' this function reads; Received gives 'Received', and any status outside the five listed
        ''' gives 'Event'.
        ''' </summary>
        Private Function GetTitle(status As ERecordingModule.TypeDefinition.StatusType)
            Select Case status
                Case TypeDefinition.StatusType.Received
                    _title = HistoricalRecord.ReceivedTitle
                Case TypeDefinition.StatusType.Accepted
                    _title = HistoricalRecord.AcceptedTitle
                Case TypeDefinition.StatusType.Rejected
                    _title = HistoricalRecord.RejectedTitle
                Case TypeDefinition.StatusType.Error
                    _title = HistoricalRecord.ErrorTitle
                Case TypeDefinition.StatusType.Reset
                    _title = HistoricalRecord.ResetTitle
                Case Else
                    Me._title = HistoricalRecord.EventTitle
            End Select

            Return _title
        End Function

    End Class

End Namespace
