' Pairs a status value with the list of recording errors behind it.
Imports System.Collections.Generic
Imports ERecordingModule.TypeDefinition
Public Interface IStatus
    Property Description As StatusType
    Property Errors As List(Of IRecordingError)
End Interface
