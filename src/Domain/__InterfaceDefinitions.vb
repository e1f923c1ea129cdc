' Declares the domain contracts for an electronic recording package. A request package wraps an
' IPackage holding payment, receipt and a list of IERecordDocument. Each document carries parties,
' taxes, a legal description, related documents, an embedded file of images, fees and a recording
' endorsement. Party roles share IParty, and validation is shared through IEntityBase, which the
' package, request package, document and fee input all inherit along with IDisposable. Status
' travels as IStatus with a list of IRecordingError, and queue progress travels through
' IQueueManager. Nested namespaces add stored-document contracts and an older package shape.
Namespace Domain

#Region "ePackage"
    Public Interface IActionItem

        Property Id As Integer

        Property Title As String

        Property IsActive As Boolean

        Property Sort As Integer

        ''' <summary>
        ''' Nullable, so an implementation can report a third, unset state besides True and False.
        ''' </summary>
        Property IsValidated As Boolean?

        ''' <summary>
        ''' Uses the embedded-document enum, whose values are None 0, Primary 1 and Secondary 2.
        ''' </summary>
        Property Type As TypeDefinition.EmbeddedDocumentType
    End Interface

    Public Interface IAlias

        Property Id As Integer

        Property FirstName As String

        Property MiddleName As String

        Property LastName As String

        Property NameSuffix As String

        ''' <summary>
        ''' Both the parsed name parts and UnparsedName are settable, so an implementation can carry
        ''' either form or both.
        ''' </summary>
        Property UnparsedName As String

        Property SequenceId As Integer

        Property AliasType As TypeDefinition.AliasType

        Property OtherDescription As String

    End Interface

    Public Interface IAssessorNumber
        Property Value As String
    End Interface

    ''' <summary>
    ''' This interface does not inherit IParty, although it also exposes a Location and a Name.
    ''' </summary>
    Public Interface IContactParty
        Property ContactName As String

        Property Location As Domain.Location

        Property Name As String
    End Interface

    Public Interface IConversionController
        ''' <summary>
        ''' ByRef lets the implementation replace the caller's reference with a different
        ''' IRequestPackage object, not only change the one passed in.
        ''' </summary>
        Sub Rehydrate(ByRef request As IRequestPackage)
    End Interface

    Public Interface IDocumentFeeInput
        Inherits IEntityBase, IDisposable

        Property Name As String

        ''' <summary>
        ''' Value and ValueType are both strings, so any conversion of Value to a number or date is
        ''' left to the code reading it.
        ''' </summary>
        Property Value As String

        Property ValueType As String

        ''' <summary>
        ''' Read-only, so only the implementation supplies FeeCode.
        ''' </summary>
        ReadOnly Property FeeCode As String
    End Interface

    Public Interface IDocumentParty
        Inherits IParty

        Property FirstName As String

        Property LastName As String

        Property MiddleName As String

        Property FullNameFormat As String

        ''' <summary>
        ''' FullName is read-only, so it comes from the implementation; FullNameFormat and the name
        ''' parts sit beside it as settable inputs.
        ''' </summary>
        ReadOnly Property FullName As String

    End Interface

    Public Interface IDocumentTaxes
        ''' <summary>
        ''' Nullable decimals let an absent tax be told apart from a tax of zero.
        ''' </summary>
        Property DeedTax As Decimal?
        Property MortgageTax As Decimal?
        Property PublicTrustTax As Decimal?
    End Interface


    Public Interface IERecordDocument
        Inherits IEntityBase, IDisposable

        Property Id As Integer

        Property Sequence As Integer               'positional, maps relationship between elements of package for the document

        Property Code As String

        Property InstrumentCode As String

        ''' <summary>
        ''' Grantors and grantees are lists of IDocumentParty, whose members have name parts, while
        ''' ReturnTo is a plain IParty.
        ''' </summary>
        Property Grantors As List(Of IDocumentParty)

        Property Grantees As List(Of IDocumentParty)

        Property ReturnTo As IParty

        Property Consideration As Decimal?

        Property MortgageConsideration As Decimal?

        Property Taxes As IDocumentTaxes

        Property Legals As ILegal

        ''' <summary>
        ''' Exposed as IEnumerable rather than List, so callers cannot add or remove related
        ''' documents through this interface.
        ''' </summary>
        Property RelatedDocuments As IEnumerable(Of IRelatedDocument)
        Property RecordingEndorsement As IRecordingEndorsement

        Property AssessorNumbers As List(Of IAssessorNumber)

        Property ActionItems As List(Of IActionItem)

        Property EmbeddedFile As IEmbeddedFile

        Property IsApproved As Boolean?

        Property DepartmentFromPackage As Integer?
        Property ExpectedFeesTotal As Decimal?
        Property ExpectedFees As List(Of Domain.ExpectedFee)
        ''' <summary>
        ''' This amount is a non-nullable Decimal, unlike Taxes.PublicTrustTax. An implementation
        ''' must therefore return a number even when no tax value is set.
        ''' </summary>
        ReadOnly Property PublicTrustTaxAmount As Decimal
        Property PriaFeeInputs As List(Of IDocumentFeeInput)
    End Interface


    ''' <summary>
    ''' EncodedFile and Image are both settable. A Base64 string uses four characters for every
    ''' three bytes, so a 3,000-byte Image would encode to a 4,000-character EncodedFile.
    ''' </summary>
    Public Interface IEmbeddedDocument
        '''<summary>
        ''' Document type
        '''</summary>
        Property DocumentType() As TypeDefinition.EmbeddedDocumentType
        ''' <summary>
        ''' Base64Binary string for document image
        ''' </summary>
        Property EncodedFile() As String

        ''' <summary>
        ''' Auto-generated identifier
        ''' </summary>
        Property Id() As Integer

        Property ePackageId As Integer

        ''' <summary>
        ''' Original or annotated document
        ''' </summary>
        Property Image() As Byte()

        Property DocumentSequence As Integer

        Property InstrumentCode As String

        Property InstrumentName As String

        ''' <summary>
        ''' NonRecordable and PackageAnnotationsLoaded are plain Booleans and default to False.
        ''' </summary>
        Property NonRecordable As Boolean
        Property PackageAnnotationsLoaded As Boolean
    End Interface

    Public Interface IEmbeddedFile

        ''' <summary>
        ''' PrimaryImage and SecondaryImages are read-only, while DocumentImages is a settable list
        ''' of the same element type. An implementation decides how the read-only views relate to
        ''' that list.
        ''' </summary>
        ReadOnly Property PrimaryImage As IEmbeddedDocument

        ''' <summary>
        ''' Mortgage, other secondary documents
        ''' </summary>
        ReadOnly Property SecondaryImages As IEnumerable(Of IEmbeddedDocument)

        ''' <summary>
        ''' ideally this information would be part of the interface. but that would require an adapter to be written since it is part of the generated code
        ''' </summary>
        Property FileType() As String
        ''' <summary>
        ''' ideally this information would be part of the interface. but that would require an adapter to be written since it is part of the generated code
        ''' </summary>
        Property Id() As String
        ''' <summary>
        ''' ideally this information would be part of the interface. but that would require an adapter to be written since it is part of the generated code
        ''' </summary>
        Property FileName() As String
        ''' <summary>
        ''' ideally this information would be part of the interface. but that would require an adapter to be written since it is part of the generated code
        ''' </summary>
        Property EncodingType() As String
        ''' <summary>
        ''' ideally this information would be part of the interface. but that would require an adapter to be written since it is part of the generated code
        ''' </summary>
        Property Description() As String

        Property DocumentSequence As Integer

        Property DocumentImages As List(Of IEmbeddedDocument)

        Property HasHelperImages As Boolean

    End Interface

    Public Interface IEntityBase
        ''' <summary>
        ''' Validate returns a Boolean, and IsValid and ValidityErrors are read-only. The outcome
        ''' and its messages are therefore exposed only through whatever Validate and
        ''' AddErrorMessage record.
        ''' </summary>
        Function Validate() As Boolean

        ReadOnly Property IsValid As Boolean

        ReadOnly Property ValidityErrors As List(Of String)

        ''' <summary>
        ''' Because of ParamArray, a caller may pass the message alone or the message followed by
        ''' any number of arguments, such as AddErrorMessage(text, a, b).
        ''' </summary>
        Sub AddErrorMessage(message As String, ParamArray args As Object())
    End Interface

    Public Interface IFee
        Property Amount As Decimal

        Property Name As String
    End Interface

    Public Interface IHistoricalRecord
        Property Id As Integer

        Property StatusId As Integer

        ''' <summary>
        ''' StatusType is read-only beside a settable StatusId. The enum's values are 1, 2, 4, 5 and
        ''' 6, so an id of 4 cast to it reads as Rejected and an id of 3 matches no member.
        ''' </summary>
        ReadOnly Property StatusType As TypeDefinition.StatusType

        Property ePackageId As Integer

        Property EventDateTime As DateTime

        Property UserId As Integer

        ReadOnly Property Title As String

        Property Details As String

        Property Workstation As String
    End Interface

    Public Interface IInstrumentType
        Property Id As Integer

        Property Code As String

        Property Name As String

        ''' <summary>
        ''' Active and eRecorded are nullable, so each can also be unset besides True and False.
        ''' </summary>
        Property Active As Boolean?

        Property eRecorded As Boolean?

        Property WorkflowSchemaId As Integer
    End Interface

    Public Interface ILegal

        Property Id As Integer

        Property DocId As Integer

        Property Lot As String

        Property Block As String

        Property Section As String

        Property SubDivisionId As Integer

        Property LegalDescription As String

        Property Range As String

        Property Township As String
    End Interface


    Public Interface IPackage
        Inherits IEntityBase, IDisposable

        Property Number As String

        Property Comments As String

        Property Payment As IPayment

        Property Documents As List(Of IERecordDocument)

        ''' <summary>
        ''' Declared as Object, so a receipt of any type can be stored; readers must cast it.
        ''' </summary>
        Property Receipt As Object
        Property MaxPayment As Decimal?

        ''' <summary>
        ''' Read-only, so the main document is produced by the implementation rather than assigned.
        ''' </summary>
        ReadOnly Property MainDocument As IERecordDocument
    End Interface

    ''' <summary>
    ''' Base for IDocumentParty, IReceivingParty, IRequestingParty and ISubmittingParty; Type holds
    ''' the PartyType role code: Grantor 1, Grantee 2, ReturnTo 3 or eVendor 4.
    ''' </summary>
    Public Interface IParty
        Property Location As Domain.Location
        Property Id As Integer
        Property Type As TypeDefinition.PartyType
        Property UnparsedName As String
    End Interface

    ''' <summary>
    ''' Adds no members. As a distinct type, it restricts IRequestPackage.ReceivingParty to objects
    ''' that implement it.
    ''' </summary>
    Public Interface IReceivingParty
        Inherits IParty
    End Interface


    Public Interface IPayment
        ''' <summary>
        ''' MethodType is a String, not the PaymentType enum, so no conversion between them is
        ''' enforced here.
        ''' </summary>
        Property MethodType As String
        Property Amount As Decimal
        Property ReferenceId As Integer
    End Interface

    Public Interface IReceipt
        Property ePackageId As Integer
        Property Id As Integer
    End Interface

    Public Interface IRecordingEndorsement
        Property CreatedByName As String

        Property InstrumentNumber As String

        Property ReceiptNumber As String
        Property Pages As Integer

        Property Volume As String

        Property DateTimeRecorded As DateTime?

        ''' <summary>
        ''' Read-only text beside the nullable DateTimeRecorded. How the implementation renders a
        ''' value of Nothing is not fixed by this interface.
        ''' </summary>
        ReadOnly Property DateTimeRecordedText As String

        Property VolumePage As String

        Property TotalAmount As Decimal
        Property RecordingFees As List(Of IFee)
        Property DocSequence As Integer
    End Interface
    ''' <summary>
    ''' This is an object that holds error information
    ''' </summary>
    Public Interface IRecordingError
        Property Id As Integer

        Property Message As String

        ''' <summary>
        ''' Nullable, so an error need not point at any document in the package.
        ''' </summary>
        Property PRIADocumentIndex As Integer?

        Property RejectionReasonId As Integer

        Property Exception As Exception

        ''' <summary>
        ''' IsRejection is a separate flag on the error. Errors reach a package through
        ''' IStatus.Errors or through IRequestPackage.AddDocumentRejection.
        ''' </summary>
        Property IsRejection As Boolean

        Property IsSelected As Boolean

        Property IsActive As Boolean

        Property SortOrder As Integer

    End Interface

    Public Interface IRelatedDocument
        Property RelatedBook As String
        Property RelatedDocNumber As String
        Property RelatedPage As String
        Property RelatedStamps As List(Of IRelatedStamp)
    End Interface

    Public Interface IRelatedStamp
        ''' <summary>
        ''' StampType is a String rather than the RelatedStampType enum, whose values run Book 0,
        ''' Page 1, RecordDate 2, DocNumber 3.
        ''' </summary>
        Property StampType As String
        ''' <summary>
        ''' Top, Left, Height and Width are Doubles; together with PageNumber and DocumentSequence,
        ''' they place a stamp on a page.
        ''' </summary>
        Property Top As Double
        Property Left As Double
        Property Height As Double
        Property Width As Double
        Property DocumentSequence As Integer
        Property PageNumber As Integer
        Property LowestSequece As Integer
        ReadOnly Property TempText As String
        Property IsUserAdded As Boolean
    End Interface

    ''' <summary>
    ''' Several values here also appear on the wrapped IPackage: Comments, MaxPayment, and
    ''' PackageNumber beside Package.Number. This interface does not state how they are kept in
    ''' step.
    ''' </summary>
    Public Interface IRequestPackage
        Inherits IEntityBase, IDisposable


        Property ePackageId As Integer

        Property RequestingParty As IRequestingParty
        Property ReceivingParty As IReceivingParty
        Property SubmittingParty As ISubmittingParty

        Property InternalAcctId As Integer

        Property VersionIdentifier As String

        Property Package As IPackage
        ''' <summary>
        ''' Read-only here, while IRequest and IResponsePackage both let DateTimeOf be set.
        ''' </summary>
        ReadOnly Property DateTimeOf As DateTime?

        Property Status As IStatus
        Property OriginalXmlRequest As String

        Property XmlRelativePath As String


        Property XmlFileName As String

        Property PackageNumber As String
        Property SubmitterName As String


        Property DocumentCount As Integer?
        Property HasAnnotations As Boolean
        Property IsRehydrated As Boolean
        ''' <summary>
        ''' The queue manager holds the queue phases in order and advances through them with
        ''' MoveToNextQueue.
        ''' </summary>
        Property QueueManager As IQueueManager
        Property HasPriorRejection As Boolean
        ''' <summary>
        ''' Pairs one document with one recording error, so a rejection can be tied to a specific
        ''' document rather than only to the package.
        ''' </summary>
        Sub AddDocumentRejection(document As IERecordDocument, rejection As IRecordingError)
        ''' <summary>
        ''' Takes no arguments, unlike the provider method of the same name, which receives the
        ''' package as a parameter.
        ''' </summary>
        Function GetStartingWorkflowId() As Integer
        Property Comments As String
        Property MaxPayment As Decimal?
        Property ReceiptMemo As String
        ReadOnly Property FeesMessage As String
        Property QueueDateTime As Date?
        Property CurrentQueueId As Integer?
        Property StateController As ERecordingStateController
    End Interface

    Public Interface ICheckoutState(Of T)
        Property Id As Integer
        ''' <summary>
        ''' Generic, so one checkout shape serves any item type. The item is held together with the
        ''' user, workstation, expiration and application id.
        ''' </summary>
        Property Item As T
        Property User As IUser
        Property Workstation As String
        Property Expiration As Date
        Property IsCheckedOut As Boolean
        Property ApplicationId As String
    End Interface

    Public Interface IRequest
        Property InternalAcctId As Integer
        Property DateTimeOf As DateTime?

        Property Packages As List(Of IPackage)
    End Interface


    Public Interface IRequestingParty
        Inherits IParty
        Property ContactName As String
        Property ContactType As String
        Property ContactValue As String
        ReadOnly Property ContactDisplay As String
    End Interface


    Public Interface IResponsePackage          'RecordingPackage

        Property VersionIdentifier As String

        Property Package As IPackage


        Property PackageNumber As String
        Property DateTimeOf As DateTime?
        ReadOnly Property DateTimeOfText As String
        Property ResponseType As TypeDefinition.ResponseType
        Property ResponseXml As XElement
        ''' <summary>
        ''' Status is the StatusType enum itself here, while IRequestPackage.Status is an IStatus
        ''' that also carries a list of errors.
        ''' </summary>
        Property Status As TypeDefinition.StatusType
        ''' <summary>
        ''' Links the response back to the request package it answers.
        ''' </summary>
        Property OriginalRequest As IRequestPackage

        Property ePackageId As Integer

    End Interface
    Public Interface IStamp
        Property Id As Integer
        Property ePackageId As Integer
        Property QueueId As Integer
        Property DocumentSequence As Integer
        Property Page As Integer
        ''' <summary>
        ''' XMPData is held as a string, and Page with DocumentSequence identify where in the
        ''' package it applies.
        ''' </summary>
        Property XMPData As String
    End Interface


    Public Interface IStatus
        Property Description As TypeDefinition.StatusType

        Property Errors As List(Of IRecordingError)
    End Interface


    Public Interface ISubmittingParty
        Inherits IParty
        Property Code As String
        Property CustomerId As Integer
        Property PaymentType As String
        ''' <summary>
        ''' Read-only, so the padded form is produced by the implementation from the other members.
        ''' </summary>
        ReadOnly Property PaddedVendor As String
    End Interface

    Public Interface IUser
        ReadOnly Property UserName As String
        ReadOnly Property FullName As String
        ReadOnly Property UserID As Long
        ReadOnly Property CurrentDept As String
        ReadOnly Property CurrentDeptID As Long
        ReadOnly Property CashDrawerID As Integer
    End Interface

    Public Interface IVendor
        Property Id As Integer
        Property Name As String
        Property Code As String
        Property CustomerId As Integer
        Property PaymentType As String
        Property Username As String
        Property Password As String

        ''' <summary>
        ''' Takes the candidate password as an argument and returns a Boolean. How it is compared
        ''' with the Password property is left to the implementation.
        ''' </summary>
        Function IsAuthenticated(clearTextPassword As String) As Boolean
    End Interface

#End Region

#Region "BrateNo Objects"

    Namespace Contracts

        Public Interface IDocument
            Property Id As Integer
            Property ePackageId As Integer
            Property DocumentSequence As Integer
            Property Number As String
            Property CreatedByName As String
            Property ReceiptNumber As String
            Property InstrumentID As Integer
            Property ReceiptId As Integer
            Property Instrument As IDocumentInstrument
            Property Images As IEnumerable(Of IDocumentImage)
            Property Consideration As Decimal?
            Property MortgageAmount As Decimal?
            Property CreatorID As Integer?
            Property Pages As Integer?
            Property eRecorded As Boolean?
            Property RecordedDate As Date?
            Property TransactionFees As IEnumerable(Of IFee)
            ''' <summary>
            ''' TotalAmount is declared as a method, not a property, alongside the TransactionFees
            ''' sequence.
            ''' </summary>
            Function TotalAmount() As Decimal
        End Interface

        Public Interface IDocumentImage
            Property DocumentId As Integer
            Property RelativePath As String
            Property FileName As String
            ''' <summary>
            ''' Each image record points to a file through RelativePath and FileName, with
            ''' PageNumber giving its page.
            ''' </summary>
            Property PageNumber As Integer
        End Interface

        Public Interface IDocumentInstrument
            Property DocumentId As Integer
            Property Book As String
            Property Page As String
            ''' <summary>
            ''' Book, Page and VolCert are strings, so any numeric form of them is left to callers.
            ''' </summary>
            Property VolCert As String
        End Interface

    End Namespace

#End Region

#Region "No longer in use"

    Namespace Possible_Deletion

        Public Interface IERecordPackage
            ''' <summary>
            ''' Combines a PackageType, Request 1 or Response 2, with a request and three party
            ''' roles.
            ''' </summary>
            Property PackageType As TypeDefinition.PackageType

            Property VersionIdentifier As String

            Property Request As IRequest


            Property RecordingParty As IRequestingParty
            Property BrateNoParty As IReceivingParty


            Property RecordingVendor As ISubmittingParty

        End Interface

        Public Interface IPriaRequest
            Property Type As String
            Property TypeOtherDescription As String
            Property SequenceIdentifier As Integer
            Property Package As IPackage
        End Interface


        Public Interface IPriaResponse
            Property Package As IPackage
            Property SequenceIdentifier As Integer
            Property Type As String
            Property TypeOtherDescription As String
        End Interface


        Public Interface IResponse
            Property InternalAcctId As Integer

            Property DateTimeOf As System.DateTime
            ''' <summary>
            ''' Keys maps strings to strings. Unlike the newer request interfaces, DateTimeOf here
            ''' is a non-nullable DateTime.
            ''' </summary>
            Property Keys As Dictionary(Of String, String)
            Property PriaResponses As List(Of IPriaResponse)
            Property Status As IStatus
        End Interface

    End Namespace
#End Region

End Namespace
