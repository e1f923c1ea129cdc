''' <summary>
''' Defines fixed integer codes for aliases, marital status, package direction, parties, payment,
''' processing mode, status, response and request kinds, and versions. Every set starts at 1, so a
''' variable left at its default of 0 matches no member.
''' </summary>
Public Enum AliasType
    FormerlyKnownAs = 1
    NowKnownAs = 2
    AlsoKnownAs = 3
End Enum

Public Enum MaritalStatusType
    Married = 1
End Enum

Public Enum PackageType
    Request = 1
    Response = 2
End Enum

Public Enum PartyType
    Grantor = 1
    Grantee = 2
    ReturnTo = 3
End Enum

Public Enum PaymentType
    ACH = 1
    Other = 2
End Enum

Public Enum ProcessType
    WithXML = 1
    NoXML = 2
End Enum
    Public Enum StatusType
        Received = 1
        Accepted = 2
        Recorded = 3
        Rejected = 4
        ''' <summary>
        ''' Error is a reserved word in Visual Basic, so the member name needs brackets.
        ''' </summary>
        [Error] = 5
    End Enum

Public Enum ResponseType
    Status = 1
    DocumentTypes = 2
    RetrieveRecorded = 3
    RetrieveRejected = 4
    InitialDocumentStatus = 5
End Enum

''' <summary>
''' Status and DocumentTypes also appear in ResponseType but with different numbers (Status is 2
''' here and 1 there), so map between the two enums by name rather than by value.
''' </summary>
Public Enum RequestType
    RecordDcouments = 1
    Status = 2
    FeeQuote = 3
    DocumentTypes = 4
    RetrieveRecordedPackage = 5
    RetrieveRejectedPackage = 6
    Other = 7
End Enum

Public Enum VersionType
    Version1 = 1
    Version2 = 2
    Version3 = 3
End Enum
