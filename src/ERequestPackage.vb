''' <summary>
''' Holds one incoming request package: the receiving, requesting and submitting parties, the
''' package contents, version and timestamp, account id, processing flag, status, the original XML
''' text, and the name and relative path of the XML file. The package id is fixed at construction
''' and exposed read-only, while every other value is a plain settable property. Status is created
''' on first read, so callers can add errors without assigning a status first.
''' </summary>
Public Class ERequestPackage
    Implements IRequestPackage
    ''' <summary>
    ''' The three party fields have no initializer and stay Nothing until assigned, as does Package.
    ''' </summary>
    Private _receivingParty As IReceivingParty
    Private _requestingParty As IRequestingParty
    Private _submittingParty As ISubmittingParty
    ''' <summary>
    ''' String fields start empty rather than Nothing. On a fresh package, VersionIdentifier,
    ''' OriginalXmlRequest, XmlFileName, XmlRelativePath, PackageNumber and SubmitterName all read
    ''' as empty text.
    ''' </summary>
    Private _versionIdentifier As String = String.Empty
    Private _package As IPackage
    ''' <summary>
    ''' Nullable with no initializer, so DateTimeOf is Nothing until a caller sets a timestamp.
    ''' </summary>
    Private _dateTimeOf As DateTime?
    Private _internalAcctId As Integer = 0
    Private _status As IStatus
    Private _originalXml As String = String.Empty
    ''' <summary>
    ''' Starts False and nothing in this class changes it, so callers must set it themselves.
    ''' </summary>
    Private _isProcessed As Boolean = False
    Private _ePackageId As Integer = 0
    Private _xmlFileName As String = String.Empty
    Private _xmlRelativePath As String = String.Empty
    Private _packageNumber As String = String.Empty
    Private _submitterName As String = String.Empty

    ''' <summary>
    ''' Use this constructor when the package id is known. ePackageId has no setter, so this is the
    ''' only way to give it a value other than 0.
    ''' </summary>
    Sub New(ByVal id As Integer)
        Me._ePackageId = id
    End Sub
    ''' <summary>
    ''' Leaves ePackageId at 0; all other properties keep their field defaults.
    ''' </summary>
    Sub New()

    End Sub

    Public ReadOnly Property ePackageId As Integer Implements IRequestPackage.ePackageId
        Get
            Return _ePackageId
        End Get
    End Property

    Public Property ReceivingParty As IReceivingParty Implements IRequestPackage.ReceivingParty
        Get
            Return _receivingParty
        End Get
        Set(value As IReceivingParty)
            _receivingParty = value
        End Set
    End Property

    Public Property RequestingParty As IRequestingParty Implements IRequestPackage.RequestingParty
        Get
            Return _requestingParty
        End Get
        Set(value As IRequestingParty)
            _requestingParty = value
        End Set
    End Property

    Public Property SubmittingParty As ISubmittingParty Implements IRequestPackage.SubmittingParty
        Get
            Return _submittingParty
        End Get
        Set(value As ISubmittingParty)
            _submittingParty = value
        End Set
    End Property

    Public Property VersionIdentifier As String Implements IRequestPackage.VersionIdentifier
        Get
            Return _versionIdentifier
        End Get
        Set(value As String)
            _versionIdentifier = value
        End Set
    End Property

    Public Property DateTimeOf As DateTime? Implements IRequestPackage.DateTimeOf
        Get
            Return _dateTimeOf
        End Get
        Set(value As DateTime?)
            _dateTimeOf = value
        End Set
    End Property

    Public Property InternalAcctId As Integer Implements IRequestPackage.InternalAcctId
        Get
            Return _internalAcctId
        End Get
        Set(value As Integer)
            _internalAcctId = value
        End Set
    End Property

    Public Property Package As IPackage Implements IRequestPackage.Package
        Get
            Return _package
        End Get
        Set(value As IPackage)
            _package = value
        End Set
    End Property

    Public Property Status As IStatus Implements IRequestPackage.Status
        Get
            ' When the field is Nothing, the getter creates a new Status and keeps it, so it never
            ' returns Nothing. For example, after Status = Nothing, the next read yields a fresh
            ' Status whose error list is empty.
            If _status Is Nothing Then
                _status = New Status
            End If
            Return _status
        End Get
        Set(value As IStatus)
            _status = value
        End Set
    End Property

    Public Property IsProcessed As Boolean Implements IRequestPackage.IsProcessed
        Get
            Return _isProcessed
        End Get
        Set(value As Boolean)
            _isProcessed = value
        End Set
    End Property

    Public Property OriginalXmlRequest As String Implements IRequestPackage.OriginalXmlRequest
        Get
            Return _originalXml
        End Get
        Set(value As String)
            _originalXml = value
        End Set
    End Property

    Public Property XmlFileName As String Implements IRequestPackage.XmlFileName
        Get
            Return _xmlFileName
        End Get
        Set(value As String)
            _xmlFileName = value
        End Set
    End Property

    Public Property XmlRelativePath As String Implements IRequestPackage.XmlRelativePath
        Get
            Return _xmlRelativePath
        End Get
        Set(value As String)
            _xmlRelativePath = value
        End Set
    End Property

    Public Property PackageNumber As String Implements IRequestPackage.PackageNumber
        Get
            Return _packageNumber
        End Get
        Set(value As String)
            _packageNumber = value
        End Set
    End Property

    Public Property SubmitterName As String Implements IRequestPackage.SubmitterName
        Get
            Return _submitterName
        End Get
        Set(value As String)
            _submitterName = value
        End Set
    End Property
End Class
