' Named integer codes for the recording domain: package, request and response kinds, statuses,
' party roles, payment, aliases, related stamps, filters and versions. Nearly every member has an
' explicit value, so a stored or transmitted number keeps its meaning if members are reordered.
Namespace Common.TypeDefinition

#Region "To be reviewed..."

    Public Enum AliasType
        FormerlyKnownAs = 1
        NowKnownAs = 2
        AlsoKnownAs = 3

    End Enum

    Public Enum EmbeddedDocumentType
        ''' <summary>
        ''' None is 0, which is the value an unset EmbeddedDocumentType field holds.
        ''' </summary>
        None = 0
        Primary = 1
        Secondary = 2
    End Enum

    Public Enum MaritalStatusType
        Married = 1
    End Enum

    ''' <summary>
    ''' Values are grouped by tens: accepted 1 to 2, pending 20 to 23, rejected 30 to 31, range 40.
    ''' A member with no value takes the previous value plus one, so AcceptedWithinRange is 2,
    ''' PendingWithinRange 21, PendingWithinRangeInQueue 22, PendingInQueue 23 and
    ''' RejectedWithinRange 31. Inserting a member inside a group shifts every implicit value after
    ''' it.
    ''' </summary>
    Public Enum PackageFilterType
        None = 0
        AcceptedOnly = 1
        AcceptedWithinRange
        PendingOnly = 20
        PendingWithinRange
        PendingWithinRangeInQueue
        PendingInQueue
        RejectedOnly = 30
        RejectedWithinRange
        RangeOnly = 40
    End Enum

    ''' <summary>
    ''' the type of package that is passed through the system
    ''' </summary>
    Public Enum PackageType
        Request = 1
        Response = 2
    End Enum

    Public Enum PartyType
        Grantor = 1
        Grantee = 2
        ReturnTo = 3
        eVendor = 4
    End Enum


    ''' <summary>
    ''' how will eRecording pay for the fees
    ''' </summary>

    '''<remarks>
    '''If this changes the type of payment - add it to tblPaymentMethodType
    '''</remarks>
    Public Enum PaymentType
        ACH = 1
        Other = 2
    End Enum

    Public Enum ProcessType
        WithXML = 1
        NoXML = 2
    End Enum

    Public Enum RelatedStampType
        ''' <summary>
        ''' This enum starts at 0, so Book is the value of an uninitialized RelatedStampType.
        ''' </summary>
        Book = 0
        Page = 1
        RecordDate = 2
        DocNumber = 3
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

    ''' <summary>
    ''' Current status of the eRecording process.
    ''' </summary>
    Public Enum StatusType
        Received = 1
        Accepted = 2
        ''' <summary>
        ''' The values jump from 2 to 4, so Rejected is 4 and [Error] is 5. The brackets let the
        ''' keyword Error serve as a member name.
        ''' </summary>
        Rejected = 4
        [Error] = 5
        Reset = 6
    End Enum

    Public Enum StepStatus
        Running = 1
        Completed = 2
        Failed = 3
        Cancelled = 4
    End Enum

    Public Enum ValidationFilterType
        All = 1
        Sorted = 2
        Active = 3
        SortedActive = 4
    End Enum

    Public Enum VersionType
        Version1 = 1
        Version2 = 2
        Version3 = 3
    End Enum

#End Region
End Namespace
