' Holds one legal description record: block, lot, section, township and range, a free-text
' description, and integer links to a document and a subdivision. Every property only stores and
' returns its backing field, with no checks or derived values.
Namespace Domain
    Public Class Legal
        Implements ILegal

        ''' <summary>
        ''' String fields start as empty strings and integer fields at zero, so an unset property
        ''' reads as "" or 0 rather than Nothing; callers testing for a missing value must check for
        ''' those.
        ''' </summary>
        Private _block As String = String.Empty
        Private _docId As Integer = 0
        Private _id As Integer = 0
        Private _legalDesc As String = String.Empty
        Private _lot As String = String.Empty
        ''' <summary>
        ''' Range, Section and Township, like Block and Lot, are kept as text, so values come back
        ''' exactly as supplied with no parsing or formatting.
        ''' </summary>
        Private _range As String = String.Empty
        Private _section As String = String.Empty
        Private _subDivisionId As Integer = 0
        Private _township As String = String.Empty

        Public Property Block As String Implements ILegal.Block
            Get
                Return _block
            End Get
            Set(value As String)
                _block = value
            End Set
        End Property

        ''' <summary>
        ''' DocId and SubDivisionId hold integer ids; zero is their value until set.
        ''' </summary>
        Public Property DocId As Integer Implements ILegal.DocId
            Get
                Return _docId
            End Get
            Set(value As Integer)
                _docId = value
            End Set
        End Property

        Public Property Id As Integer Implements ILegal.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Public Property LegalDescription As String Implements ILegal.LegalDescription
            Get
                Return _legalDesc
            End Get
            Set(value As String)
                _legalDesc = value
            End Set
        End Property

        Public Property Lot As String Implements ILegal.Lot
            Get
                Return _lot
            End Get
            Set(value As String)
                _lot = value
            End Set
        End Property

        Public Property Range As String Implements ILegal.Range
            Get
                Return _range
            End Get
            Set(value As String)
                _range = value
            End Set
        End Property

        Public Property Section As String Implements ILegal.Section
            Get
                Return _section
            End Get
            Set(value As String)
                _section = value
            End Set
        End Property

        Public Property SubDivisionId As Integer Implements ILegal.SubDivisionId
            Get
                Return _subDivisionId
            End Get
            Set(value As Integer)
                _subDivisionId = value
            End Set
        End Property

        Public Property Township As String Implements ILegal.Township
            Get
                Return _township
            End Get
            Set(value As String)
                _township = value
            End Set
        End Property

    End Class

End Namespace
