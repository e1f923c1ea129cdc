' Pairs a StatusType value with a list of IRecordingError entries behind the IStatus interface,
' using plain backing fields.
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
Public Class Status : Implements IStatus
        Private _description As StatusType
        Private _errors As List(Of IRecordingError)

        Public Property Description As StatusType Implements IStatus.Description
            Get
                Return _description
            End Get
            Set(value As StatusType)
                _description = value
            End Set
        End Property

        Public Property Errors As List(Of IRecordingError) Implements IStatus.Errors
            Get
                Return _errors
            End Get
            Set(value As List(Of IRecordingError))
                _errors = value
            End Set
        End Property

        ''' <summary>
        ''' The error list starts empty rather than Nothing, so callers can add errors at once. The
        ''' Errors setter can still replace it with another list or with Nothing.
        ''' </summary>
        Sub New()
            _errors = New List(Of IRecordingError)

        End Sub
    End Class
End Namespace
