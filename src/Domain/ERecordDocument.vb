' Holds one recording document inside a package: its code, instrument, amounts, taxes, grantor and
' grantee parties, legal description, assessor numbers, related documents, action items, approval
' flag and embedded file. Validate decides whether the document may go ahead. It returns at once
' for an approved document; otherwise it reports, through AddErrorMessage, each action item that
' fails its check and an approval not yet given. The embedded file is created on first read.
' Dispose passes disposal down to the embedded file, which then disposes its images.
' PublicTrustTaxAmount is looked up from the repository by instrument code on every read.
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Partial Public Class ERecordDocument
        Inherits ERecordingModule.Domain.AEntityBase
        Implements IERecordDocument, System.IDisposable


#Region "Fields"
        Private _code As String = String.Empty
        Private _consideration As Decimal?
        Private _mortgageAmount As Decimal?
        Private _instrumentCode As String = String.Empty
        ''' <summary>
        ''' Grantee and grantor lists start empty rather than Nothing, so callers can add parties
        ''' straight away; the setters replace the list reference and will also store Nothing.
        ''' </summary>
        Private _grantees As List(Of Domain.IDocumentParty) = New List(Of Domain.IDocumentParty)
        Private _grantors As List(Of Domain.IDocumentParty) = New List(Of Domain.IDocumentParty)
        Private _id As Integer = 0
        Private _sequence As Integer = 0
        Private _returnTo As Domain.IParty
        Private _legal As Domain.ILegal
        Private _assessorNumber As List(Of Domain.IAssessorNumber) = New List(Of Domain.IAssessorNumber)
        Private _recordingEndorsement As Domain.IRecordingEndorsement
        Private _relatedDocuments As List(Of Domain.IRelatedDocument) = New List(Of Domain.IRelatedDocument)
        Private _embeddedFile As Domain.IEmbeddedFile

        Private _actionItems As List(Of Domain.IActionItem) = New List(Of Domain.IActionItem)
        ''' <summary>
        ''' Nothing means no decision has been recorded yet; Validate returns early only when this
        ''' is True.
        ''' </summary>
        Private _isApproved As Nullable(Of Boolean) = Nothing

        ''' <summary>
        ''' Starts at -1 rather than Nothing, so a document whose value was never assigned reads -1,
        ''' not an empty value.
        ''' </summary>
        Private _departmentFromPackage As Nullable(Of Integer) = -1

        ''' <summary>
        ''' The backing instance is the concrete DocumentTaxes type, which is why the Taxes setter
        ''' casts to it.
        ''' </summary>
        Private _taxes As New DocumentTaxes

#End Region

#Region "Properties"
        Public Property Code() As String Implements Domain.IERecordDocument.Code
            Get
                Return Me._code
            End Get
            Set(value As String)
                Me._code = value
            End Set
        End Property

        Public Property Consideration() As Decimal? Implements Domain.IERecordDocument.Consideration
            Get
                Return Me._consideration
            End Get
            Set(value As Decimal?)
                Me._consideration = value
            End Set
        End Property

        Public Property MortgageConsideration As Decimal? Implements IERecordDocument.MortgageConsideration

        Public Property Taxes As IDocumentTaxes Implements IERecordDocument.Taxes
            Get
                Return _taxes
            End Get
            Set(value As IDocumentTaxes)
                ' DirectCast throws InvalidCastException for any IDocumentTaxes implementation
                ' that is not DocumentTaxes or derived from it; Nothing passes the cast and is
                ' stored.
                _taxes = DirectCast(value, DocumentTaxes)
            End Set
        End Property

        Public Property InstrumentCode() As String Implements Domain.IERecordDocument.InstrumentCode
            Get
                Return Me._instrumentCode
            End Get
            Set(value As String)
                Me._instrumentCode = value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the live list, so adding to or clearing it changes this document
        ''' directly.
        ''' </summary>
        Public Property Grantees() As List(Of Domain.IDocumentParty) Implements Domain.IERecordDocument.Grantees
            Get
                Return Me._grantees
            End Get
            Set(value As List(Of Domain.IDocumentParty))
                Me._grantees = value
            End Set
        End Property

        Public Property Grantors() As List(Of Domain.IDocumentParty) Implements Domain.IERecordDocument.Grantors
            Get
                Return Me._grantors
            End Get
            Set(value As List(Of Domain.IDocumentParty))
                Me._grantors = value
            End Set
        End Property

        Public Property Id() As Integer Implements Domain.IERecordDocument.Id
            Get
                Return Me._id
            End Get
            Set(value As Integer)
                Me._id = value
            End Set
        End Property

        Public Property Sequence() As Integer Implements Domain.IERecordDocument.Sequence
            Get
                Return Me._sequence
            End Get
            Set(value As Integer)
                Me._sequence = value
            End Set
        End Property

        Public Property ReturnTo() As Domain.IParty Implements Domain.IERecordDocument.ReturnTo
            Get
                Return Me._returnTo
            End Get
            Set(value As Domain.IParty)
                Me._returnTo = value
            End Set
        End Property

        Public Property Legals() As Domain.ILegal Implements Domain.IERecordDocument.Legals
            Get
                Return Me._legal
            End Get
            Set(value As Domain.ILegal)
                Me._legal = value
            End Set
        End Property

        Public Property RecordingEndorsement() As Domain.IRecordingEndorsement Implements Domain.IERecordDocument.RecordingEndorsement
            Get
                Return Me._recordingEndorsement
            End Get
            Set(value As Domain.IRecordingEndorsement)
                Me._recordingEndorsement = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning Nothing stores Nothing, and the getter then returns Nothing instead of the
        ''' empty list the field starts with.
        ''' </summary>
        Public Property RelatedDocuments() As System.Collections.Generic.IEnumerable(Of Domain.IRelatedDocument) Implements Domain.IERecordDocument.RelatedDocuments
            Get
                Return Me._relatedDocuments
            End Get
            Set(value As System.Collections.Generic.IEnumerable(Of Domain.IRelatedDocument))
                ' Any sequence is copied into the list, so an array or a LINQ query is accepted.
                Me._relatedDocuments = value?.ToList()
            End Set
        End Property

        Public Property AssessorNumbers() As List(Of IAssessorNumber) Implements Domain.IERecordDocument.AssessorNumbers
            Get
                Return Me._assessorNumber
            End Get
            Set(value As List(Of Domain.IAssessorNumber))
                Me._assessorNumber = value
            End Set
        End Property

        ''' <summary>
        ''' Validate iterates this list, so replacing it with Nothing makes Validate throw
        ''' NullReferenceException for a document that is not approved.
        ''' </summary>
        Public Property ActionItems() As List(Of Domain.IActionItem) Implements Domain.IERecordDocument.ActionItems
            Get
                Return Me._actionItems
            End Get
            Set(value As List(Of Domain.IActionItem))
                Me._actionItems = value
            End Set
        End Property

        Public Property IsApproved() As Nullable(Of Boolean) Implements Domain.IERecordDocument.IsApproved
            Get
                Return Me._isApproved
            End Get
            Set(value As Nullable(Of Boolean))
                Me._isApproved = value
            End Set
        End Property

        Public Property DepartmentFromPackage As Integer? Implements Domain.IERecordDocument.DepartmentFromPackage
            Get
                Return Me._departmentFromPackage
            End Get
            Set(value As Integer?)
                Me._departmentFromPackage = value
            End Set
        End Property


#End Region

#Region "Methods"


        ''' <summary>
        ''' Collects every problem rather than stopping at the first, and tags each message with
        ''' Sequence. For example, Sequence 3 with one action item titled A whose IsValidated is
        ''' Nothing, and IsApproved Nothing, adds "The document @ index:3 has an invalid item
        ''' (Action A)." and the not-approved message, then returns False.
        ''' </summary>
        Public Overrides Function Validate() As Boolean
            ' An approved document skips every check, so its action items are not examined and no
            ' messages are added.
            If IsApproved IsNot Nothing AndAlso IsApproved = True Then
                Return True   'if the doc is approved, there is no need to validate anything.
            End If

            Dim valid As Boolean = True
            For Each item In Me.ActionItems
                ' Each failing item adds its own message, so two failing items give two messages
                ' for the same document.
                If item.IsValidated.HasFalseOrNullValue() Then
                    valid = False
                    Me.AddErrorMessage("The document @ index:{0} has an invalid item (Action {1}).", Me.Sequence.ToString(), item.Title)
                End If
            Next

            ' Reached only when IsApproved is Nothing or False, because True returned above.
            If Me.IsApproved.HasFalseOrNullValue() Then
                valid = False
                Me.AddErrorMessage("The document @ index:{0} has not been approved or disapproved.", Me.Sequence.ToString())
            End If

            Return valid
        End Function
#End Region

#Region "Embedded File"
        ''' <summary>
        ''' The getter creates an empty EmbeddedFile when none is held, so it never returns Nothing;
        ''' even after Nothing is assigned, the next read builds a new one.
        ''' </summary>
        Public Property EmbeddedFile() As IEmbeddedFile Implements Domain.IERecordDocument.EmbeddedFile
            Get
                If _embeddedFile Is Nothing Then
                    _embeddedFile = New EmbeddedFile
                End If
                Return Me._embeddedFile
            End Get
            Set(value As IEmbeddedFile)
                Me._embeddedFile = value
            End Set
        End Property
#End Region


#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' The TypeOf test is False for Nothing, so a document that never held an
                    ' embedded file disposes nothing here.
                    If TypeOf Me._embeddedFile Is System.IDisposable Then
                        Dim d As [IDisposable] = DirectCast(Me._embeddedFile, System.IDisposable)
                        d.Dispose()
                    End If
                End If
            End If
            Me.disposedValue = True


        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        ''' <summary>
        ''' Nothing is cached: each read queries Repository.Taxes with the current InstrumentCode,
        ''' so changing InstrumentCode changes the next result.
        ''' </summary>
        Public ReadOnly Property PublicTrustTaxAmount() As Decimal Implements IERecordDocument.PublicTrustTaxAmount
            Get
                Return Repository.Taxes.GetPublicTaxAmount(Me._instrumentCode)
            End Get
        End Property

        Public Property ExpectedFeesTotal As Decimal? Implements IERecordDocument.ExpectedFeesTotal

        ''' <summary>
        ''' ExpectedFees and PriaFeeInputs start as Nothing, unlike the list fields above, until a
        ''' caller assigns them.
        ''' </summary>
        Public Property ExpectedFees As List(Of ExpectedFee) Implements IERecordDocument.ExpectedFees

        Public Property PriaFeeInputs As List(Of IDocumentFeeInput) Implements IERecordDocument.PriaFeeInputs
    End Class


End Namespace
