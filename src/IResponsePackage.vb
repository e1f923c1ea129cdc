' Describes a reply to a request package. It joins the reply's XML, type and status with the
' request that caused it and the package it concerns.
Imports System.Xml.Linq
Imports ERecordingModule.TypeDefinition

Public Interface IResponsePackage
    Property VersionIdentifier As String
    Property Package As IPackage
    Property PackageNumber As String
    Property DateTimeOf As System.Nullable(Of Date)
    ReadOnly Property DateTimeOfText As String
    Property ResponseType As ResponseType
    Property ResponseXml As XElement
    Property Status As StatusType
    Property OriginalRequest As IRequestPackage
    Property ePackageId As Integer
End Interface
