' Represents one document in an e-Recording package, with its codes, parties, fees and attached
' content. Most collection properties start as empty lists, and their plain setters keep whatever
' list reference is given, so the document and its caller share one list. Validate overrides the
' AEntityBase rule and reports problems through the inherited AddErrorMessage. It depends on
' IsApproved and ActionItems being filled in before it runs. PublicTrustTaxAmount is read through
' the data-access repository on each access, using the instrument code. Dispose releases only the
' embedded file, and only if one was created or assigned.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
    Public Class ERecordDocument
        Inherits AEntityBase
        Implements IERecordDocument
        Implements IDisposable

        Public Property Code() As String Implements Interfaces.IERecordDocument.Code
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property
        Private _code As String = String.Empty

        Public Property Consideration() As Decimal? Implements Interfaces.IERecordDocument.Consideration
            Get
                Return _consideration
            End Get
            Set(ByVal value As Decimal?)
                _consideration = value
            End Set
        End Property
        Private _consideration As Decimal?

        ''' <summary>
        ''' Both considerations are nullable, so Nothing means no amount was given, which is
        ''' distinct from zero. MortgageConsideration has no initializer and starts as Nothing.
        ''' </summary>
        Public Property MortgageConsideration As Decimal? Implements Interfaces.IERecordDocument.MortgageConsideration

        Public Property Taxes() As Interfaces.IDocumentTaxes Implements Interfaces.IERecordDocument.Taxes
            Get
                Return _taxes
            End Get
            Set(ByVal value As Interfaces.IDocumentTaxes)
                _taxes = value
            End Set
        End Property
        ''' <summary>
        ''' Created along with the document, so Taxes is not Nothing unless a caller assigns
        ''' Nothing.
        ''' </summary>
        Private _taxes As DocumentTaxes = New DocumentTaxes

        Public Property InstrumentCode() As String Implements Interfaces.IERecordDocument.InstrumentCode
            Get
                Return _instrumentCode
            End Get
            Set(ByVal value As String)
                _instrumentCode = value
            End Set
        End Property
        ''' <summary>
        ''' PublicTrustTaxAmount reads this field directly, so changing the instrument code changes
        ''' the amount returned on the next read.
        ''' </summary>
        Private _instrumentCode As String = String.Empty

        Public Property Grantees() As List(Of Interfaces.IDocumentParty) Implements Interfaces.IERecordDocument.Grantees
            Get
                Return _grantees
            End Get
            Set(ByVal value As List(Of Interfaces.IDocumentParty))
                _grantees = value
            End Set
        End Property
        ''' <summary>
        ''' Both party lists start empty so callers can add parties without a null check. The
        ''' setters keep the given list itself, so later changes the caller makes to it show up
        ''' here.
        ''' </summary>
        Private _grantees As List(Of IDocumentParty) = New List(Of Interfaces.IDocumentParty)

        Public Property Grantors() As List(Of IDocumentParty) Implements Interfaces.IERecordDocument.Grantors
            Get
                Return _grantors
            End Get
            Set(ByVal value As List(Of IDocumentParty))
                _grantors = value
            End Set
        End Property
        Private _grantors As List(Of IDocumentParty) = New List(Of Interfaces.IDocumentParty)

        Public Property Id() As Integer Implements Interfaces.IERecordDocument.Id
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Private _id As Integer = 0

        Public Property Sequence() As Integer Implements Interfaces.IERecordDocument.Sequence
            Get
                Return _sequence
            End Get
            Set(ByVal value As Integer)
                _sequence = value
            End Set
        End Property
        ''' <summary>
        ''' Sequence is the value shown as the index in Validate's error messages; for example,
        ''' Sequence 2 yields index:2.
        ''' </summary>
        Private _sequence As Integer = 0

        ''' <summary>
        ''' Return to on the document
        ''' </summary>
        ''' <value>I Party</value>
        ''' <returns>returns the IParty</returns>
        Public Property ReturnTo() As Interfaces.IParty Implements Interfaces.IERecordDocument.ReturnTo
            Get
                Return _returnTo
            End Get
            Set(ByVal value As Interfaces.IParty)
                _returnTo = value
            End Set
        End Property
        ''' <summary>
        ''' ReturnTo, Legals and RecordingEndorsement have no default and stay Nothing until
        ''' assigned.
        ''' </summary>
        Private _returnTo As IParty

        ''' <summary>
        ''' legal on the document
        ''' </summary>
        ''' <value>ILegal</value>
        ''' <returns>returns an ILegal</returns>
        Public Property Legals() As Interfaces.ILegal Implements Interfaces.IERecordDocument.Legals
            Get
                Return _legal
            End Get
            Set(ByVal value As Interfaces.ILegal)
                _legal = value
            End Set
        End Property
        Private _legal As ILegal

        ''' <summary>
        ''' Gets and sets recording endorsement information for an e-Recording
        ''' </summary>
        ''' <value>IRecordingEndorsement</value>
        ''' <returns>returns a IRecordingEndorsement</returns>
        Public Property RecordingEndorsement() As Interfaces.IRecordingEndorsement Implements Interfaces.IERecordDocument.RecordingEndorsement
            Get
                Return _recordingEndorsement
            End Get
            Set(ByVal value As Interfaces.IRecordingEndorsement)
                _recordingEndorsement = value
            End Set
        End Property
        Private _recordingEndorsement As IRecordingEndorsement

        ''' <summary>
        ''' Related documents for this document derived from custom fields in the package definition.
        ''' </summary>
        ''' <returns>List Of IRelatedDocument</returns>
        Public Property RelatedDocuments() As IEnumerable(Of Interfaces.IRelatedDocument) Implements Interfaces.IERecordDocument.RelatedDocuments
            Get
                Return _relatedDocuments
            End Get
            Set(ByVal value As IEnumerable(Of IRelatedDocument))
                ' A Nothing value is stored as Nothing rather than an empty list, so the getter
                ' can then return Nothing. Any other sequence is enumerated once here into a new
                ' list, so later changes to the source are not seen.
                _relatedDocuments = value?.ToList()
            End Set
        End Property
        ''' <summary>
        ''' The setter takes any IEnumerable and copies it into this List.
        ''' </summary>
        Private _relatedDocuments As List(Of IRelatedDocument) = New List(Of Interfaces.IRelatedDocument)

        ''' <summary>
        ''' A document can have several associated Assessor Numbers
        ''' </summary>
        ''' <returns>List Of IAssessorNumber</returns>
        ''' <remarks>Exists in the eRecording database only</remarks>
        Public Property AssessorNumbers() As List(Of Interfaces.IAssessorNumber) Implements Interfaces.IERecordDocument.AssessorNumbers
            Get
                Return _assessorNumber
            End Get
            Set(ByVal value As List(Of Interfaces.IAssessorNumber))
                _assessorNumber = value
            End Set
        End Property
        ''' <summary>
        ''' Starts empty; the setter stores the given list by reference rather than copying it.
        ''' </summary>
        Private _assessorNumber As List(Of IAssessorNumber) = New List(Of Interfaces.IAssessorNumber)

        ''' <summary>
        ''' Exists in the eRecording database only to tracking of printing of notes attached to the documents.
        ''' </summary>
        Public Property ActionItems() As List(Of IActionItem) Implements Interfaces.IERecordDocument.ActionItems
            Get
                Return _actionItems
            End Get
            Set(ByVal value As List(Of Interfaces.IActionItem))
                _actionItems = value
            End Set
        End Property
        ''' <summary>
        ''' Validate walks this list with For Each, so it must not be Nothing when Validate runs or
        ''' that loop throws.
        ''' </summary>
        Private _actionItems As List(Of IActionItem) = New List(Of Interfaces.IActionItem)

        Public Property EmbeddedFile As Interfaces.IEmbeddedFile Implements Interfaces.IERecordDocument.EmbeddedFile
            Get
                'lazy load
                If _embeddedFile Is Nothing Then
                    ' Because the getter creates an EmbeddedFile whenever the field is Nothing,
                    ' reading EmbeddedFile never returns Nothing, even right after it is set to
                    ' Nothing.
                    _embeddedFile = New EmbeddedFile
                End If
                Return _embeddedFile
            End Get
            Set(ByVal value As Interfaces.IEmbeddedFile)
                _embeddedFile = value
            End Set
        End Property
        ''' <summary>
        ''' Left Nothing until first read or set. Dispose checks this field rather than the
        ''' property, so disposing never creates a file just to release it.
        ''' </summary>
        Private _embeddedFile As IEmbeddedFile

        Public Property IsApproved As Boolean? Implements Interfaces.IERecordDocument.IsApproved
        ''' <summary>
        ''' Nullable but defaulted to -1, so a new document starts with -1 rather than Nothing.
        ''' </summary>
        Public Property DepartmentFromPackage As Integer? = -1 Implements Interfaces.IERecordDocument.DepartmentFromPackage

        Public Property ExpectedFeesTotal As Decimal? Implements Interfaces.IERecordDocument.ExpectedFeesTotal
        ''' <summary>
        ''' ExpectedFees and PriaFeeInputs have no initializer and start as Nothing, unlike the list
        ''' properties above.
        ''' </summary>
        Public Property ExpectedFees As List(Of ExpectedFee) Implements Interfaces.IERecordDocument.ExpectedFees

        Public Property PriaFeeInputs As List(Of Interfaces.IDocumentFeeInput) Implements Interfaces.IERecordDocument.PriaFeeInputs

        Public ReadOnly Property PublicTrustTaxAmount As Decimal Implements Interfaces.IERecordDocument.PublicTrustTaxAmount
            Get
                ' Not cached: each read makes a repository call with the current instrument code.
                Return DataAccess.Repository.Taxes.GetPublicTaxAmount(_instrumentCode)
            End Get
        End Property

        Public Overrides Function Validate() As Boolean
            ' An approved document passes at once; action items are not checked and no messages
            ' are added.
            If IsApproved.HasValue AndAlso IsApproved.Value = True Then
                Return True 'If this document has already been approved then everything else is valid
            End If
            ' Errors are collected rather than returning at the first one, so one call reports
            ' every failing action item plus the approval state.
            Dim valid As Boolean = True
            For Each item In ActionItems
                If item.IsValidated.HasFalseOrNullValue Then
                    valid = False
                    ' For example, Sequence 3 and an item titled Notes pass 3 and Notes for the
                    ' {0} and {1} places.
                    Me.AddErrorMessage("The document @ index:{0} has an invalid item (Action {1}).", Me.Sequence.ToString(), item.Title)
                End If
            Next
            ' Reaching this point means IsApproved is not True, so it is either False or Nothing.
            If IsApproved.HasFalseOrNullValue Then
                valid = False
                Me.AddErrorMessage("The document @ index:{0} has not been approved or disapproved.", Me.Sequence.ToString())
            End If
            Return valid
        End Function

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The flag makes repeat calls do nothing, so the embedded file is disposed at most
            ' once.
            If Not Me._disposedValue Then
                If disposing Then
                    ' An embedded file that does not implement IDisposable is left alone. When
                    ' disposing is False, nothing is released, but the object is still marked as
                    ' disposed.
                    If TypeOf _embeddedFile Is IDisposable Then
                        With DirectCast(_embeddedFile, IDisposable)
                            .Dispose()
                        End With
                    End If
                End If
            End If
            Me._disposedValue = True
        End Sub

        Private _disposedValue As Boolean 'To detect redundant calls

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            ' Suppresses finalization because the cleanup has already run.
            GC.SuppressFinalize(Me)
        End Sub

    End Class
End Namespace
