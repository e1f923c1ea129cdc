Option Explicit On
Option Strict Off

Imports System.Collections.Generic
Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition

Namespace DataAccess.BaseProviders
''' <summary>
''' History is written either from a prepared IHistoricalRecord or from a package plus a StatusType.
''' RemoveHistoryForPackage is Friend, so only this assembly can delete history.
''' </summary>
Public MustInherit Class APackageHistoryProvider
    ''' <summary>
    ''' A Public Const is compiled into every assembly that reads it, so changing the value requires
    ''' rebuilding those callers.
    ''' </summary>
    Public Const BrateNoResourcePath As String = "resource_path"

    ''' <summary>
    ''' Archive the package out.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns>Archive</returns>
    ''' <remarks>Will create the archiver object.  Only use for archiving.</remarks>
    Public MustOverride Function ArchivePackage(ByVal package As IRequestPackage) As PackageFileArchive

    ''' <summary>
    ''' Record that the action has been taken on the specified package and 
    ''' set the new system status.
    ''' </summary>
    ''' <param name="record"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub CreateHistoricalRecord(ByVal [record] As IHistoricalRecord)

    ''' <summary>
    ''' Record an event that has occured during the course of processing a request package.
    ''' </summary>
    ''' <param name="package"></param>
    ''' <param name="status"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub CreateHistoricalRecord(ByVal package As IRequestPackage, ByVal status As StatusType)

    ''' <summary>
    ''' Retrieve all history events related to the selected request package
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetHistoricalRecord(ByVal package As IRequestPackage) As IEnumerable(Of IHistoricalRecord)

    ''' <summary>
    ''' Remove the workflow history for the package object from the datastore
    ''' </summary>
    ''' <param name="package"></param>
    ''' <remarks></remarks>
    Friend MustOverride Sub RemoveHistoryForPackage(ByVal package As IRequestPackage)
End Class
End Namespace
