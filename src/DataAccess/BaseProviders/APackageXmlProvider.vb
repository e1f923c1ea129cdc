Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
''' <summary>
''' Package XML is read back as a single string. RemoveXmlPackage is Friend, so only this assembly
''' can delete it.
''' </summary>
Public MustInherit Class APackageXmlProvider

    ''' <summary>
    ''' Return the xml for the given package that is in the database.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetXmlForPackage(ByVal package As IRequestPackage) As String

    ''' <summary>
    ''' Removes XML package file from the database
    ''' </summary>
    ''' <param name="package"></param>
    ''' <remarks></remarks>
    Friend MustOverride Sub RemoveXmlPackage(ByVal package As IRequestPackage)
End Class
End Namespace
