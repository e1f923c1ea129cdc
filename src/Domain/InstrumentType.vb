' Describes an instrument type by id, code and name, plus an active flag, an e-recorded flag and
' the id of a workflow schema.
Namespace Domain
    Public Class InstrumentType
        Implements IInstrumentType

        ''' <summary>
        ''' Code and Name start as empty strings rather than Nothing, and Id starts at zero, until a
        ''' caller assigns them.
        ''' </summary>
        Private _id As Integer = 0
        Private _code As String = String.Empty
        Private _name As String = String.Empty

        Public Property Code() As String Implements IInstrumentType.Code
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property

        Public Property Id() As Integer Implements IInstrumentType.Id
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Public Property Name() As String Implements IInstrumentType.Name
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable, so both flags can be left unknown as well as True or False.
        ''' </summary>
        Public Property Active As Boolean? Implements IInstrumentType.Active
        Public Property eRecorded As Boolean? Implements IInstrumentType.eRecorded
        Public Property WorkflowSchemaId As Integer Implements IInstrumentType.WorkflowSchemaId

    End Class

End Namespace
