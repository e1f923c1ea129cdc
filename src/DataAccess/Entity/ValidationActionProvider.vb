' Supplies the checklist of action items used during validation. Per-queue items are read from the
' database through the workflow task link table. Document-level items are fixed titles built in
' memory, and the helper variant extends the base list from _GetBaseActionItems.
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
Friend Class ValidationActionProvider
    Inherits AValidationActionProvider

    Public Overrides Function GetAllItemsByQueue(ByVal queueId As Integer, ByVal hasHelperImages As Boolean) As System.Collections.Generic.List(Of Domain.IActionItem)
        Dim list As List(Of Domain.IActionItem) = New List(Of Domain.IActionItem)()
        Using context = Repository.GetContext()
            ' The join keeps only action items linked to the given task ID; items linked only to
            ' other tasks, or to none, are left out.
            Dim items = From actionItem In context.ActionItems
                        Join tasks In context.WorkflowTaskActionItems
                         On actionItem.ID Equals tasks.ActionItemID
                        Where tasks.TaskID = queueId
                        Select actionItem
                        Order By actionItem.Sort

            ' The final ordering is by Type, and neither query runs until the loop enumerates it.
            Dim ordered = From action In items Order By action.Type

            ' Enumeration happens inside the Using block so the context is still open; the
            ' returned list holds new domain objects built from the rows.
            For Each item In ordered
                ' A null Type is stored as 0.
                list.Add(New Domain.ActionItem() With {.Id = item.ID, .IsActive = item.Active,
                                                .Sort = item.Sort, .Title = item.Title,
                                                .Type = If(item.Type, 0)})
            Next

        End Using
        Return list
    End Function

    Public Overrides Function GetDefaultItemsForDocument() As System.Collections.Generic.IEnumerable(Of Domain.IActionItem)
        Return _GetBaseActionItems()
    End Function

    Public Overrides Function GetItemsForDocumentWithHelper() As System.Collections.Generic.IEnumerable(Of Domain.IActionItem)
        Dim list As List(Of Domain.IActionItem) = _GetBaseActionItems()
        ' Appended after the two base items, so it is always third.
        list.Add(New Domain.ActionItem() With {.Title = "Helper Images Reviewed"})
        Return list
    End Function

    ''' <summary>
    ''' A fresh list is built on each call, so callers may append to it without changing what other
    ''' callers get. The items carry only a title.
    ''' </summary>
    Private Function _GetBaseActionItems() As List(Of Domain.IActionItem)
        Dim list As List(Of Domain.IActionItem) = New List(Of Domain.IActionItem)()
        list.Add(New Domain.ActionItem() With {.Title = "Fees are correct"})
        list.Add(New Domain.ActionItem() With {.Title = "Labels are placed"})

        Return list
    End Function
End Class
End Namespace
