Namespace Domain
  ''' <summary>
  ''' Holds a submitter's code, customer id and payment type in plain get/set properties, alongside
  ''' the contact data inherited from AContactParty.
  ''' </summary>
  Public Class SubmittingParty
    Inherits AContactParty
    Implements ISubmittingParty

    ''' <summary>
    ''' Fields start as empty strings and zero rather than Nothing, so a new instance reads as
    ''' blank; the setters store any value unchecked, including Nothing or a negative id.
    ''' </summary>
    Private _code As String = String.Empty
    Private _customerId As Integer = 0
    Private _paymentType As String = String.Empty

    Public Property Code() As String Implements ISubmittingParty.Code
      Get
        Return _code
      End Get
      Set(ByVal value As String)
        _code = value
      End Set
    End Property

    Public Property CustomerId() As Integer Implements ISubmittingParty.CustomerId
      Get
        Return _customerId
      End Get
      Set(ByVal value As Integer)
        _customerId = value
      End Set
    End Property

    Public Property PaymentType() As String Implements ISubmittingParty.PaymentType
      Get
        Return _paymentType
      End Get
      Set(ByVal value As String)
        _paymentType = value
      End Set
    End Property

    ''' <summary>
    ''' Read-only and rebuilt on every read, so it follows any later change to UnparsedName.
    ''' </summary>
    Public ReadOnly Property PaddedVendor() As String Implements ISubmittingParty.PaddedVendor
      Get
        ' Appends eight spaces to UnparsedName, so "ABC" becomes an 11-character string. A null or
        ' empty name gives "" and no padding.
        Return If(String.IsNullOrEmpty(UnparsedName), "", UnparsedName & "        ")
      End Get
    End Property
  End Class
End Namespace
