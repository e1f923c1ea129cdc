' Wraps a response to a submitted package: a response type, a status value, the response as an XML
' element, a version string and a timestamp that defaults to creation time. DateTimeOfText turns
' that timestamp into text, or into empty text when none is set.
Imports System.Xml.Linq

''' <summary>
''' Represents a wrapper for a response package.
''' </summary>
Public Class EResponsePackage
    Implements IResponsePackage
    Private _versionIdentifier As String = String.Empty
    ''' <summary>
    ''' DateTime.Now records local time at construction, so DateTimeOf has a value unless a caller
    ''' assigns Nothing.
    ''' </summary>
    Private _dateTimeOf As DateTime? = DateTime.Now
    Private _package As IPackage
    Private _responseXml As XElement
    ''' <summary>
    ''' ResponseType and Status hold enum values and default to each enum's zero value when unset.
    ''' </summary>
    Private _responseType As ResponseType
    Private _status As StatusType


    Public Property VersionIdentifier As String Implements IXmlWrapper.VersionIdentifier
        Get
            Return _versionIdentifier
        End Get
        Set(value As String)
            _versionIdentifier = value
        End Set
    End Property

    Public Property DateTimeOf As DateTime? Implements IXmlWrapper.DateTimeOf
        Get
            Return _dateTimeOf
        End Get
        Set(value As DateTime?)
            _dateTimeOf = value
        End Set
    End Property

    Public Property Package As IPackage Implements IXmlWrapper.Package
        Get
            Return Nothing
        End Get
        Set(value As IPackage)

        End Set
    End Property

    ''' <summary>
    ''' The type of response returned for a submitted package.
    ''' </summary>
    Public Property ResponseType As ResponseType Implements IResponsePackage.ResponseType
        Get
            Return _responseType
        End Get
        Set(value As ResponseType)
            _responseType = value
        End Set
    End Property

    ''' <summary>
    ''' The response in xml format.
    ''' </summary>
    Public Property ResponseXml As XElement Implements IResponsePackage.ResponseXml
        Get
            Return _responseXml
        End Get
        Set(value As XElement)
            _responseXml = value
        End Set
    End Property

    Public Property Status As StatusType Implements IResponsePackage.Status
        Get
            Return _status
        End Get
        Set(value As StatusType)
            _status = value
        End Set
    End Property

    Public ReadOnly Property DateTimeOfText As String Implements IResponsePackage.DateTimeOfText
        Get
            If _dateTimeOf.HasValue Then
                ' The parameterless ToString follows the current culture's format, so the same
                ' timestamp may print with day and month in different orders on different
                ' machines.
                Return _dateTimeOf.Value.ToString()
            End If
            ' Reached only when DateTimeOf has been set to Nothing.
            Return String.Empty
        End Get
    End Property
End Class
