Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports System.Collections.Generic
Imports ERecordingModule.Common.Interfaces

Namespace DataAccess.BaseProviders
''' <summary>
''' Available actions depend on helper images. The queue lookup takes hasHelperImages as a flag,
''' while the document-level lists are split into a default method and a with-helper method.
''' </summary>
Public MustInherit Class AValidationActionProvider

    ''' <summary>
    ''' Return all of the action items for the queueId passed into the method.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetAllItemsByQueue(ByVal queueId As Integer, hasHelperImages As Boolean) As List(Of IActionItem)

    ''' <summary>
    ''' Get the default action items that can be applied to a document without any Helper Images present.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetDefaultItemsForDocument() As IEnumerable(Of IActionItem)

    ''' <summary>
    ''' Get the updated list of actions with additional allowed items when a helper image is present for the document.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetItemsForDocumentWithHelper() As IEnumerable(Of IActionItem)
End Class
End Namespace
