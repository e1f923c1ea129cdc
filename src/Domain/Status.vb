' Pairs a status value with the list of recording errors behind it.
Namespace Domain
  Public Class Status
    Implements IStatus

    Private _description as TypeDefinition.StatusType
    ''' <summary>
    ''' Created with the instance so Errors starts empty rather than Nothing. The getter returns
    ''' this same list, so callers add to it in place, and the setter may swap it out.
    ''' </summary>
    Private _errors As New List(Of IRecordingError)

    Public Property Description As ERecordingModule.TypeDefinition.StatusType Implements ERecordingModule.Domain.IStatus.Description
      Get
        Return _description
      End Get
      Set(value As ERecordingModule.TypeDefinition.StatusType)
        _description = value
      End Set
    End Property
    Public Property Errors As System.Collections.Generic.List(Of ERecordingModule.Domain.IRecordingError) Implements ERecordingModule.Domain.IStatus.Errors
      Get
        Return _errors
      End Get
      Set(value As System.Collections.Generic.List(Of ERecordingModule.Domain.IRecordingError))
        _errors = value
      End Set
    End Property
  End Class
End Namespace
