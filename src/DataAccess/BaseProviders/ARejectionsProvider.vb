Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition
Imports System.Collections.Generic

Namespace DataAccess.BaseProviders
''' <summary>
''' Rejection reasons are IRecordingError values. The parameterless GetRejectionReasons returns all
''' of them, and the overload narrows them by ValidationFilterType. SaveRejectionReason handles both
''' create and update and returns an Integer. ConvertData is Friend and takes ePackageRejections
''' entity rows, so only this assembly can call it. SavePackageRejections takes the package together
''' with an IStatus.
''' </summary>
Public MustInherit Class ARejectionsProvider

    ''' <summary>
    ''' Get all defined rejection reasons from the DB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetRejectionReasons() As IEnumerable(Of IRecordingError)

    ''' <summary>
    ''' Get the defined rejection reasons from the DB identified for use specifically in the processing step.
    ''' </summary>
    ''' <param name="ValidationFilterType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetRejectionReasons(ByVal validationFilterType As ValidationFilterType) As IEnumerable(Of IRecordingError)

    ''' <summary>
    ''' Return a rejection reason if it exists
    ''' </summary>
    ''' <param name="reasonId"></param>
    ''' <returns>Return new reason</returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetRejectionReason(ByVal reasonId As Integer) As IRecordingError

    ''' <summary>
    ''' Create or update a rejection reason
    ''' </summary>
    ''' <param name="reason">The new rejection reason object</param>
    ''' <remarks></remarks>
    Public MustOverride Function SaveRejectionReason(ByVal reason As IRecordingError) As Integer

    ''' <summary>
    ''' Remove a rejection reason
    ''' </summary>
    ''' <param name="reason"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub RemoveRejectionReason(ByVal reason As IRecordingError)

    ''' <summary>
    ''' Retrieve verification Errors associated with the selected pending request package and reviewer.
    ''' </summary>
    ''' <param name="ePackageId">The ePackage.ePacakgeId to the selecte request package</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetRejectionsForPackage(ByVal ePackageId As Int32) As IEnumerable(Of IRecordingError)

    ''' <summary>
    ''' Convert the list of ePackageRejections to the related Error Reason and Notes objects for conversion to
    ''' package level rejections.
    ''' </summary>
    ''' <param name="rejectionsQuery"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend MustOverride Function ConvertData(ByVal rejectionsQuery As IEnumerable(Of ePackageRejections)) As IEnumerable(Of IRecordingError)

    ''' <summary>
    ''' Save a package rejections information to the datastore.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <param name="status"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function SavePackageRejections(ByVal package As IRequestPackage, ByVal status As IStatus) As Boolean

    ''' <summary>
    ''' Remove package level rejections from the datastore
    ''' </summary>
    ''' <param name="package"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub RemoveRejectionsForPackage(ByVal package As IRequestPackage)

End Class
End Namespace
