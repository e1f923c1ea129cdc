''' <summary>
''' Groups the documents of one package with its string id and payment.
''' </summary>
Public Class Package
    Implements IPackage

    Private _document As IERecordDocument
    Private _id As String = String.Empty
    ''' <summary>
    ''' Documents starts as an empty list, and the getter returns that same list, so callers add
    ''' documents to it directly. Payment stays Nothing until assigned.
    ''' </summary>
    Private _documents As New List(Of IERecordDocument)
    Private _payment As IPayment

    Public Property Id As String Implements IPackage.Id
        Get
            Return _id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property

    Public Property Documents As List(Of IERecordDocument) Implements IPackage.Documents
        Get
            Return _documents
        End Get
        Set(ByVal value As List(Of IERecordDocument))
            _documents = value
        End Set
    End Property

    Public Property Payment As IPayment Implements IPackage.Payment
        Get
            Return _payment
        End Get
        Set(ByVal value As IPayment)
            _payment = value
        End Set
    End Property
End Class
