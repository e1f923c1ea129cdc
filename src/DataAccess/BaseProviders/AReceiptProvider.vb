Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
''' <summary>
''' GetPackageReceipt declares no return type, so under Option Strict Off it returns Object and
''' callers must cast the result.
''' </summary>
Public MustInherit Class AReceiptProvider

    Public MustOverride Sub RecordPackageId(package As ERecordingModule.Common.Interfaces.IRequestPackage)

    ''' <summary>
    ''' Return the Receipt for use in the Voiding process.
    ''' </summary>
    ''' <param name="ePackageId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetPackageReceipt(ByVal ePackageId As Int32)
End Class
End Namespace
