' Lists the charges recorded against one document as fee objects. Transactions are filtered and
' left-joined to fee items to get their names, then turned into RecordingFee entries with positive
' amounts.
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.Domain
Imports System.Linq.Expressions
Imports ERecordingModule.DataAccess
Imports ERecordingModule.DataAccess.BaseProviders

Namespace DataAccess.EntityProvider
Friend Class TransactionsProvider
    Inherits ATransactionProvider

    Public Overrides Function GetAllTransactions(ByVal documentId As Integer) As IEnumerable(Of IFee)
        Dim fees As New List(Of IFee)()
        Using context = Repository.GetContext()
            ''Transactions

            Dim transactions = From tranx In context.Transactions
                               Group Join relatedFees In context.FeeItems On tranx.FeeItemID Equals relatedFees.FeeItemID
                               Into feeItems = Group
                               Where tranx.PaymentType = "charge" And
                                     tranx.Void = 0 And
                                     tranx.Amount < 0 And
                                     tranx.DocumentID = documentId
                               Select tranx, feeName = feeItems.FirstOrDefault

            ' Only non-void charge rows with a negative amount for this document are read. The
            ' group join with FirstOrDefault keeps a transaction even when no fee item matches.
            For Each item In transactions
                ' An unmatched transaction gets an empty name instead of failing on a null fee
                ' item.
                Dim tmp As String = If(item.feeName Is Nothing, String.Empty, item.feeName.Name)

                Dim fee As New RecordingFee() With {.Name = tmp}
                ' Charges are stored as negative amounts, so negating gives a positive fee: -25.00
                ' becomes 25.00.
                fee.Amount = item.tranx.Amount * -1

                fees.Add(fee)
            Next
        End Using
        Return fees
    End Function


End Class
End Namespace
