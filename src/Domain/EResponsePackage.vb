' Holds the data of a response to a package request: the response XML, its type and status, a
' version identifier, a timestamp and a link back to the request that prompted it. Most members
' only store values, but two compute them. PackageNumber defers to the attached Package when one
' is set, and DateTimeOfText renders the timestamp as text. Fields start as empty strings, zero or
' Nothing, except the timestamp, which is stamped when the object is built.
Namespace Domain
    Public Class EResponsePackage
        Implements IResponsePackage

        Private _versionIdentifier As String = String.Empty
        ''' <summary>
        ''' Initialized when the instance is constructed, so a new response already carries its
        ''' creation time; setting it to Nothing makes DateTimeOfText return an empty string.
        ''' </summary>
        Private _dateTimeOf As Nullable(Of DateTime) = System.DateTime.Now
        Private _package As IPackage
        Private _responseXml As System.Xml.Linq.XElement
        ''' <summary>
        ''' These two fields are not initialized, so ResponseType and Status read as their enum's
        ''' zero value until assigned.
        ''' </summary>
        Private _responseType As ERecordingModule.TypeDefinition.ResponseType
        Private _status As ERecordingModule.TypeDefinition.StatusType
        Private _ePackageId As Integer = 0
        Private _packageNumber As String = String.Empty
        Private _originalRequest As IRequestPackage = Nothing

        Public Property VersionIdentifier As String Implements IResponsePackage.VersionIdentifier
            Get
                Return Me._versionIdentifier
            End Get
            Set(value As String)
                Me._versionIdentifier = value
            End Set
        End Property

        Public Property DateTimeOf() As Nullable(Of DateTime) Implements IResponsePackage.DateTimeOf
            Get
                Return Me._dateTimeOf
            End Get
            Set(value As Nullable(Of DateTime))
                Me._dateTimeOf = value
            End Set
        End Property

        Public Property Package As IPackage Implements IResponsePackage.Package
            Get
                Return Me._package
            End Get
            Set(value As IPackage)
                Me._package = value
            End Set
        End Property

        Public Property ResponseType As ERecordingModule.TypeDefinition.ResponseType Implements IResponsePackage.ResponseType
            Get
                Return Me._responseType
            End Get
            Set(value As ERecordingModule.TypeDefinition.ResponseType)
                Me._responseType = value
            End Set
        End Property

        Public Property ResponseXml As System.Xml.Linq.XElement Implements IResponsePackage.ResponseXml
            Get
                Return Me._responseXml
            End Get
            Set(value As System.Xml.Linq.XElement)
                Me._responseXml = value
            End Set
        End Property

        Public Property Status() As ERecordingModule.TypeDefinition.StatusType Implements IResponsePackage.Status
            Get
                Return _status
            End Get
            Set(value As ERecordingModule.TypeDefinition.StatusType)
                _status = value
            End Set
        End Property

        Public Property PackageNumber() As String Implements IResponsePackage.PackageNumber
            Get
                ' The attached package wins: while Package is set, a value written through this
                ' property is stored but not returned, and it shows again only if Package is
                ' cleared to Nothing.
                If Me._package IsNot Nothing Then
                    Return Me.Package.Number
                Else
                    Return Me._packageNumber
                End If
            End Get
            Set(value As String)
                Me._packageNumber = value
            End Set
        End Property

        Public Property ePackageId As Integer Implements IResponsePackage.ePackageId
            Get
                Return Me._ePackageId
            End Get
            Set(value As Integer)
                Me._ePackageId = value
            End Set
        End Property

        Public ReadOnly Property DateTimeOfText As String Implements IResponsePackage.DateTimeOfText
            Get
                If Me._dateTimeOf.HasValue Then
                    ' Uses a 12-hour clock with an AM/PM designator, so a time of 14:05:09 renders
                    ' as 02:05:09 PM; the '/' separator and the designator come from the current
                    ' culture.
                    Return Me._dateTimeOf.Value.ToString("MM/dd/yyyy hh:mm:ss tt")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public Property OriginalRequest As IRequestPackage Implements IResponsePackage.OriginalRequest
            Get
                Return Me._originalRequest
            End Get
            Set(value As IRequestPackage)
                Me._originalRequest = value
            End Set
        End Property

    End Class

End Namespace
