''' <summary>
''' Carries one recording document's data: codes, consideration amount, assessor number, grantor and
''' grantee parties, a return-to party, legal description, recording endorsement, related documents
''' and an embedded file. Each property reads and writes its own private field with no validation.
''' Collection fields start as empty lists, while single referenced objects start as Nothing, so
''' callers must assign those before reading their members.
''' </summary>
Public Class ERecordDocument
    Implements IERecordDocument

    Private _code As String = String.Empty
    ''' <summary>
    ''' Starts at 0, so an unset consideration reads as zero rather than as missing.
    ''' </summary>
    Private _consideration As Decimal = 0
    Private _instrumentCode As String = String.Empty
    ''' <summary>
    ''' Grantees and grantors start as empty lists, so parties can be added without first assigning
    ''' a list. The setters replace the reference, so an assigned list is shared, not copied, and
    ''' later edits to it show here.
    ''' </summary>
    Private _grantees As New List(Of IParty)
    Private _grantors As New List(Of IParty)
    Private _id As Integer = 0
    ''' <summary>
    ''' ReturnTo, Legals, RecordindEndorsement and EmbeddedDocument have no initializer and stay
    ''' Nothing until assigned.
    ''' </summary>
    Private _returnTo As IParty
    Private _uniqueID As Integer = 0
    Private _legal As ILegal
    Private _assessorNumber As String = String.Empty
    Private _recordingEndorsement As IRecordingEndorsement
    Private _relatedDocuments As New List(Of IRelatedDocument)
    Private _embeddedFile As IEmbeddedFile

    Public Property Code As String Implements IERecordDocument.Code
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property Consideration As Decimal Implements IERecordDocument.Consideration
        Get
            Return _consideration
        End Get
        Set(ByVal value As Decimal)
            _consideration = value
        End Set
    End Property

    Public Property InstrumentCode As String Implements IERecordDocument.InstrumentCode
        Get
            Return _instrumentCode
        End Get
        Set(ByVal value As String)
            _instrumentCode = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so callers that add or remove parties change this document
    ''' directly.
    ''' </summary>
    Public Property Grantees As List(Of IParty) Implements IERecordDocument.Grantees
        Get
            Return _grantees
        End Get
        Set(ByVal value As List(Of IParty))
            _grantees = value
        End Set
    End Property

    Public Property Grantors As List(Of IParty) Implements IERecordDocument.Grantors
        Get
            Return _grantors
        End Get
        Set(ByVal value As List(Of IParty))
            _grantors = value
        End Set
    End Property

    Public Property Id As Integer Implements IERecordDocument.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property ReturnTo As IParty Implements IERecordDocument.ReturnTo
        Get
            Return _returnTo
        End Get
        Set(ByVal value As IParty)
            _returnTo = value
        End Set
    End Property

    Public Property UniqueId As Integer Implements IERecordDocument.UniqueId
        Get
            Return _uniqueID
        End Get
        Set(ByVal value As Integer)
            _uniqueID = value
        End Set
    End Property

    Public Property Legals As ILegal Implements IERecordDocument.Legals
        Get
            Return _legal
        End Get
        Set(ByVal value As ILegal)
            _legal = value
        End Set
    End Property

    Public Property RecordindEndorsement As IRecordingEndorsement Implements IERecordDocument.RecordindEndorsement
        Get
            Return _recordingEndorsement
        End Get
        Set(ByVal value As IRecordingEndorsement)
            _recordingEndorsement = value
        End Set
    End Property

    ''' <summary>
    ''' The setter copies the value into a List field, so any sequence of IRelatedDocument is
    ''' accepted.
    ''' </summary>
    Public Property RelatedDocuments As System.Collections.Generic.IEnumerable(Of IRelatedDocument) Implements IERecordDocument.RelatedDocuments
        Get
            Return _relatedDocuments
        End Get
        Set(value As System.Collections.Generic.IEnumerable(Of IRelatedDocument))
            ' Given Nothing, the null-conditional call stores Nothing, and the getter then returns
            ' Nothing instead of an empty list. Any other sequence is enumerated once here, so
            ' later changes to the source sequence do not show.
            _relatedDocuments = value?.ToList()
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as the text given, so "0123" or "12-345-A" reads back unchanged; the
    ''' default is empty.
    ''' </summary>
    Public Property AssessorsNumber As String Implements IERecordDocument.AssessorsNumber
        Get
            Return _assessorNumber
        End Get
        Set(value As String)
            _assessorNumber = value
        End Set
    End Property

    Public Property EmbeddedDocument As IEmbeddedFile Implements IERecordDocument.EmbeddedDocument
        Get
            Return _embeddedFile
        End Get
        Set(value As IEmbeddedFile)
            _embeddedFile = value
        End Set
    End Property
End Class
