' Describes an instrument type by code, id and name, with nullable flags for whether it is active
' and e-recorded, and an id for its workflow schema. Code and Name start as empty strings and Id
' starts at zero.
Namespace Common.Domain
Public Class InstrumentType
    Implements Interfaces.IInstrumentType

    Public Property Code() As String Implements Interfaces.IInstrumentType.Code
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property
    Private _code As String = String.Empty

    Property Id() As Integer Implements Interfaces.IInstrumentType.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property
    Private _id As Integer = 0

    Property Name() As String Implements Interfaces.IInstrumentType.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property
    Private _name As String = String.Empty

    ''' <summary>
    ''' Both flags are nullable, so Nothing marks an unknown setting apart from False.
    ''' WorkflowSchemaId below has no initializer and reads 0 until assigned.
    ''' </summary>
    Public Property Active As Boolean? Implements Interfaces.IInstrumentType.Active
    Public Property eRecorded As Boolean? Implements Interfaces.IInstrumentType.eRecorded

    ''' <summary>
    ''' this will be the id if it is in the database or -1 if it is custom
    ''' </summary>
    Property WorkflowSchemaId() As Integer Implements Interfaces.IInstrumentType.WorkflowSchemaId

End Class
End Namespace
