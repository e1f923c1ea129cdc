Imports ERecordingModule.TypeDefinition
Namespace DataAccess
    ''' <summary>
    ''' Contract for reading fee transactions, keyed by document rather than by package.
    ''' </summary>
    Public MustInherit Class ATransactionProvider
        '''<summary>
        ''' Returns all Transactions for the given DocumentId
        ''' </summary>
        ''' <param name="DocumentId">The ID for the DocumentId.</param>
        ''' <returns>IEnumerable(Of IRecordingModule.Domain.IFee).</returns>
        ''' <created>UAT71V-60</created>
        Public MustOverride Function GetAllTransactions(ByVal DocumentId As Integer) As IEnumerable(Of IFee)
    End Class

    ''' <summary>
    ''' Contract for loading validation action items, either for a queue or as document defaults.
    ''' </summary>
    Public MustInherit Class AValidationActionProvider
        ''' <summary>
        ''' hasHelperImages is passed through unchanged; implementations decide which items it
        ''' includes or leaves out.
        ''' </summary>
        Public MustOverride Function GetAllItemsByQueue(queueId As Integer, hasHelperImages As Boolean) As List(Of IActionItem)
        ''' <summary>
        ''' In current design, default validation items are based on Document not Package.
        ''' When a new Package get recevied, a set of default action items defined for the document are
        ''' loaded to process. It is important that if a Package works on multiple documents, the validation 
        ''' process for each document based on predefined action items shouldn't get interfered. We cannot just
        ''' remove a predefined action item from the default database after it is reviewed in a paackage and set
        ''' the action item review flag during Package processing. This is needed to avoid corruption of 
        ''' Document Default validation items.
        ''' 
        ''' So to solve this problem, a cache for newly loaded validation items is made so the validation/review 
        ''' flags are set in the cached default validation items and not in the database default validation items.
        ''' There are cases when the flags needs to be updated in the database as well. Currently two areas that
        ''' do the database update: 1) recalculation of fees causes the review flags (based on document/package's 
        ''' review rule) to be updated in the database, 2) if there are previously prompted document(s) in the
        ''' current document package, the reviewers want the Parcel information to be updated so the adding/removing
        ''' action items from default database by IsDefault and SearchType are done so the rejection from 
        ''' previously prompted document would be reflected in the rejection for the current document.
        ''' 
        ''' This function retrieves the action items from the database default validation items by recording Type 
        ''' Instrument Group configured for the vendor. So it includes validation items cached from the previous 
        ''' document(s) of the same package. This function should only be called when the database restoration 
        ''' between reviewers is to be made.
        ''' 
        ''' As of 7/30/2015, only two places called the function: Fee Calculator and PopulatePropertySearchParcel.
        ''' 
        ''' Used cusotm entity instead of GetPackageFor Queue which has no needed Document record.
        ''' </summary>
        Public MustOverride Function GetDefaultItemsForDocument() As IEnumerable(Of IActionItem)

        ''' <summary>
        ''' Like GetDefaultItemsForDocument, this takes no parameters. The document it works on must
        ''' be supplied to the implementation by some other means, not by this call.
        ''' </summary>
        Public MustOverride Function GetItemsForDocumentWithHelper() As IEnumerable(Of IActionItem)

    End Class
End Namespace
