' Supplies the checklist of validation action items for a document. The default list holds two
' titled items, and a document with a helper gets the same two items plus a helper-images item.
Imports ERecordingModule.Domain

Namespace DataAccess.NonPersistent
Friend Class ValidationActionProvider
    Inherits AValidationActionProvider

    Public Overrides Function GetDefaultItemsForDocument() As IEnumerable(Of IActionItem)
        Return getBaseActionItems()
    End Function

    Public Overrides Function GetItemsForDocumentWithHelper() As IEnumerable(Of IActionItem)
        ' getBaseActionItems builds a new list on each call, so adding an item here never changes
        ' the default list.
        Dim _items = getBaseActionItems()
        _items.Add(New ActionItem With {.Title = "Helper Images Reviewed"})
        Return _items
    End Function

    Private Function getBaseActionItems() As List(Of IActionItem)
        Dim _items As New List(Of IActionItem)
        _items.Add(New ActionItem With {.Title = "Fees are correct"})
        _items.Add(New ActionItem With {.Title = "Labels are placed"})
        Return _items
    End Function
End Class
End Namespace
