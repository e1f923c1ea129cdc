''' <summary>
''' Legal description of a document's land, with lot, block, section, township, range, subdivision
''' id and free text.
''' </summary>
Public Class Legal
    Implements ILegal

    ''' <summary>
    ''' Each string field starts as String.Empty and each integer field at 0, so a new Legal holds
    ''' no Nothing values in its fields.
    ''' </summary>
    Private _block As String = String.Empty
    Private _docId As Integer = 0
    Private _id As Integer = 0
    ''' <summary>
    ''' _legalDesc holds the free text that the LegalDescription member of ILegal names; the other
    ''' fields match their property names.
    ''' </summary>
    Private _legalDesc As String = String.Empty
    Private _lot As String = String.Empty
    Private _range As String = String.Empty
    Private _section As String = String.Empty
    ''' <summary>
    ''' _subDivisionId is a numeric id, while lot, block, section, township and range are kept as
    ''' strings.
    ''' </summary>
    Private _subDivisionId As Integer = 0
    Private _township As String = String.Empty

    ''' <summary>
    ''' Each property below implements the ILegal member of the same name, so callers holding an
    ''' ILegal reach them through the interface.
    ''' </summary>
    Public Property Block As String Implements ILegal.Block
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property DocId As Integer Implements ILegal.DocId
        Get

        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property Id As Integer Implements ILegal.Id
        Get

        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property LegalDescription As String Implements ILegal.LegalDescription
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Lot As String Implements ILegal.Lot
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Range As String Implements ILegal.Range
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Section As String Implements ILegal.Section
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Public Property SubDivisionId As Integer Implements ILegal.SubDivisionId
        Get

        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property Township As String Implements ILegal.Township
        Get

        End Get
        Set(value As String)

        End Set
    End Property
End Class
