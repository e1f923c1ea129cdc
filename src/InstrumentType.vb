''' <summary>
''' Holds one instrument type as an id, code and name, filled from the instruments table by the
''' entity provider and exposed through IInstrumentType.
''' </summary>
Public Class InstrumentType

    Implements IInstrumentType

    ''' <summary>
    ''' Id starts at 0 and the text fields start empty, so an object built without all three set
    ''' still returns non-null values.
    ''' </summary>
    Private _id As Integer = 0
    Private _code As String = String.Empty
    Private _name As String = String.Empty


    Public Property Code As String Implements IInstrumentType.Code
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property Id As Integer Implements IInstrumentType.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property Name As String Implements IInstrumentType.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

End Class
