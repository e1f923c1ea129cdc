Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
''' <summary>
''' Status is looked up by the Int32 package id, not by package number or package object.
''' </summary>
Public MustInherit Class AStatusProvider

    ''' <summary>
    ''' Return the IStatus object held in the database identified by the packageId.
    ''' </summary>
    ''' <param name="packageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetPackageStatus(ByVal packageId As Int32) As IStatus
End Class
End Namespace
