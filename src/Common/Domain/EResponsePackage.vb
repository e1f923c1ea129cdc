' Holds a response to an e-Recording package: its version, creation time, related package, raw
' response XML, response type, status, database id and the request it answers. Almost all state is
' plain fields. The exceptions are two derived views: PackageNumber prefers the number of the
' attached Package over its own stored value, and DateTimeOfText formats DateTimeOf for display.
Imports ERecordingModule.Common
Imports ERecordingModule.Common.TypeDefinition
Imports System.Xml.Linq
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
    Public Class EResponsePackage
        Implements IResponsePackage

        ''' <summary>
        ''' Get and set the version Identifier for this package.
        ''' </summary>
        Public Property VersionIdentifier() As String Implements IResponsePackage.VersionIdentifier
            Get
                Return _versionIdentifier
            End Get
            Set(ByVal value As String)
                _versionIdentifier = value
            End Set
        End Property
        Private _versionIdentifier As String = String.Empty

        ''' <summary>
        ''' Response Creation Date and Time
        ''' </summary>
        ''' <returns>Date and Time</returns>
        ''' <remarks>
        ''' Saved to the database as is, the original xml file contains the following format:
        ''' <code>2011-01-05T13:42:16.7861</code>
        ''' </remarks>
        Public Property DateTimeOf() As Date? Implements IResponsePackage.DateTimeOf
            Get
                Return _dateTimeOf

            End Get
            Set(ByVal value As Date?)

                _dateTimeOf = value
            End Set
        End Property
        ''' <summary>
        ''' Set from Date.Now when the object is built, so a new response carries its construction
        ''' time until a parsed or stored value replaces it.
        ''' </summary>
        Private _dateTimeOf As Date? = Date.Now

        ''' <summary>
        ''' Package attributes
        ''' </summary>
        ''' <returns>returns the package attributes</returns>
        Public Property Package() As Interfaces.IPackage Implements Interfaces.IResponsePackage.Package
            Get
                Return _package
            End Get
            Set(ByVal value As Interfaces.IPackage)
                _package = value
            End Set
        End Property
        Private _package As IPackage


        Public Property ResponseXml() As System.Xml.Linq.XElement Implements Interfaces.IResponsePackage.ResponseXml
            Get
                Return _responseXml

            End Get
            Set(ByVal value As System.Xml.Linq.XElement)

                _responseXml = value
            End Set
        End Property
        Private _responseXml As XElement

        Public Property ResponseType() As TypeDefinition.ResponseType Implements Interfaces.IResponsePackage.ResponseType
            Get
                Return _responseType
            End Get
            Set(ByVal value As TypeDefinition.ResponseType)
                _responseType = value
            End Set
        End Property
        Private _responseType As TypeDefinition.ResponseType

        ''' <summary>
        ''' Gets the package status
        ''' </summary>
        ''' <returns>the package status</returns>
        Public Property Status() As StatusType Implements Interfaces.IResponsePackage.Status
            Get
                Return _status
            End Get
            Set(ByVal value As StatusType)
                _status = value
            End Set
        End Property
        Private _status As StatusType

        Public Property PackageNumber() As String Implements IResponsePackage.PackageNumber
            Get
                ' When a Package is attached its Number wins; for example, a package numbered 500
                ' with a stored value of 12 returns 500. The stored value is used only while
                ' Package is Nothing.
                If _package IsNot Nothing Then
                    Return Package.Number
                Else
                    Return _packageNumber
                End If
            End Get
            Set(ByVal value As String)
                ' Setting this while a Package is attached has no visible effect until Package is
                ' cleared.
                _packageNumber = value
            End Set
        End Property
        Private _packageNumber As String = String.Empty

        ''' <summary>
        ''' Database generated value
        ''' </summary>
        ''' <returns>integer</returns>
        Property ePackageId() As Integer Implements Interfaces.IResponsePackage.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(ByVal value As Integer)
                _ePackageId = value
            End Set
        End Property
        Private _ePackageId As Integer = 0

        Public ReadOnly Property DateTimeOfText() As String Implements IResponsePackage.DateTimeOfText
            Get
                If _dateTimeOf.HasValue Then
                    ' Uses a 12-hour clock with an AM/PM marker and drops fractional seconds, so
                    ' 2011-01-05T13:42:16.7861 becomes 01/05/2011 01:42:16 PM under a culture
                    ' whose date separator is a slash and whose designator is PM.
                    Return _dateTimeOf.Value.ToString("MM/dd/yyyy hh:mm:ss tt")
                End If
                ' A missing time yields an empty string rather than Nothing.
                Return String.Empty
            End Get

        End Property

        ''' <summary>
        ''' Auto-implemented with no initializer, so it is Nothing until set.
        ''' </summary>
        Public Property OriginalRequest As Interfaces.IRequestPackage Implements Interfaces.IResponsePackage.OriginalRequest
    End Class
End Namespace
