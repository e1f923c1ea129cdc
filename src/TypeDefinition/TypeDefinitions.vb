' Defines the shared eRecording enumerations in two regions. The first covers validation filtering
' and step progress; the second covers transaction kinds, parties, statuses, package filters and
' stamp fields. Most members are given explicit numbers, so each keeps a fixed value even if
' members are reordered.
#Region "eRecording Definitions"
Namespace TypeDefinition
    Public Enum ValidationFilterType As Integer
        All = 1
        Sorted = 2
        Active = 3
        SortedActive = 4
    End Enum

    Public Enum StepStatus
        Running = 1
        Completed = 2
        Failed = 3
        Cancelled = 4
    End Enum
End Namespace
#End Region

#Region "eRecording Transactions Definitions"
Namespace TypeDefinition

    Public Enum PackageType
        Request = 1
        Response = 2
    End Enum

    Public Enum ProcessType
        WithXML = 1
        NoXML = 2
    End Enum

    Public Enum RequestType
        RecordDocuments = 1
        Status = 2
        FeeQuote = 3
        DocumentTypes = 4
        RetrieveRecordedPackage = 5
        RetrieveRejectedPackage = 6
        Other = 7
    End Enum

    Public Enum ResponseType
        Status = 1
        DocumentTypes = 2
        RetrieveRecorded = 3
        RetrieveRejected = 4
        InitialDocumentStatus = 5
    End Enum

    Public Enum PartyType
        Grantor = 1
        Grantee = 2
        ReturnTo = 3
        ''' <summary>
        ''' With no explicit value it takes the next number after ReturnTo, so eVendor equals 4;
        ''' adding a member above it would shift that.
        ''' </summary>
        eVendor
    End Enum

    Public Enum StatusType
        Received = 1
        Accepted = 2
        ''' <summary>
        ''' 3 is skipped, so casting 3 to StatusType gives a value that matches no named member.
        ''' </summary>
        Rejected = 4
        [Error] = 5
        Reset = 6
    End Enum

    Public Enum EventItemTypes
        None = 1
        Document = 2
        Receipt = 3
        ErrorEvent = 4
        MarriageLicense = 5
        TorrensCertificates = 6
        eRecording = 7
        Title = 8
    End Enum

    ''' <summary>
    ''' Values are grouped by outcome in bands of ten: accepted in the 1s, pending in the 20s,
    ''' rejected in the 30s and range-only at 40. None is 0, the enum default.
    ''' </summary>
    Public Enum PackageFilterType
        None = 0
        AcceptedOnly = 1
        AcceptedWithinRange = 2
        PendingOnly = 20
        PendingWithinRange = 21
        PendingWithinRangeInQueue = 22
        PendingInQueue = 23
        RejectedOnly = 30
        RejectedWithinRange = 31
        RangeOnly = 40
    End Enum

    Public Enum MaritalStatusType As Integer
        Married = 1
    End Enum

    Public Enum EmbeddedDocumentType
        None = 0
        Primary = 1
        Secondary = 2
    End Enum

    Public Enum AliasType As Integer
        FormerlyKnownAs = 1
        NowKnownAs = 2
        AlsoKnownAs = 3
    End Enum

    Public Enum PaymentType As Integer
        ACH = 1
        Other = 2
    End Enum

    Public Enum RelatedStampType As Integer
        ''' <summary>
        ''' Book is 0, so an unassigned RelatedStampType variable reads as Book.
        ''' </summary>
        Book = 0
        Page = 1
        RecordDate = 2
        DocNumber = 3
    End Enum
End Namespace
#End Region
