' Links XMP metadata text to one page of a numbered document inside a package and a queue.
Imports ERecordingModule.TypeDefinition

Public Interface IStamp
    Property Id() As Integer
    Property ePackageId() As Integer
    Property QueueId() As Integer
    Property DocumentSequence() As Integer
    Property Page() As Integer
    Property XMPData As String
End Interface
