' Reads one document's charge transactions from the entity context and returns each as a recording
' fee with a name and a positive amount; the query is enumerated inside the Using block so the
' context is still open while rows load.
Imports System.Data.Objects
Imports System.Linq.Expressions
Imports ERecordingModule.Domain

Namespace DataAccess.Entity

    Friend Class TransactionsProvider
        Inherits ATransactionProvider

#Region "ITransactionProvider Implementation"

        Public Overrides Function GetAllTransactions(ByVal documentId As Integer) As IEnumerable(Of IFee)
            Dim fees As List(Of IFee) = New List(Of IFee)
            Using db As brateno_eRecordingEntities = Repository.GetContext()
                Dim recordingTransactions As ObjectSet(Of Transaction) = db.Transactions
                Dim allFeeItems As ObjectSet(Of FeeItem) = db.FeeItems
                ' The group join keeps transactions that have no matching fee item, which
                ' FirstOrDefault then turns into Nothing. Only non-void charges with negative
                ' amounts for this document pass the filter.
                Dim query = From Tranx In recordingTransactions
                            Group Join relatedFees In allFeeItems On Tranx.FeeItemID Equals relatedFees.FeeItemID Into FeeItems = Group
                            Where Tranx.PaymentType = "charge" And Tranx.Void = False And Tranx.Amount < CDec(0) And Tranx.DocumentID = documentId
                            Select Tranx, FeeName = FeeItems.FirstOrDefault()
                For Each item In query
                    ' A transaction without a fee item gets an empty name.
                    Dim feeName As String = If(item.FeeName Is Nothing, String.Empty, item.FeeName.Name)
                    ' Charges are stored as negatives, so -25.50 becomes a fee of 25.50.
                    Dim fee As RecordingFee = New RecordingFee With {.Name = feeName, .Amount = item.Tranx.Amount * -1}
                    fees.Add(fee)
                Next
            End Using
            Return fees
        End Function

#End Region

    End Class

End Namespace
