Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
''' <summary>
''' Transactions come back as IFee values, keyed by the Integer documentId parameter.
''' </summary>
Public MustInherit Class ATransactionProvider

    ''' <summary>
    ''' Return all associated transaction objects for the given ePackageId
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetAllTransactions(documentId As Integer) As IEnumerable(Of IFee)


End Class
End Namespace
