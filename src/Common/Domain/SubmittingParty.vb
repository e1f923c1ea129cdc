' Describes a submitting party through ISubmittingParty. It stores a code, a customer id and a
' payment type in backing fields, and derives a padded name from the inherited UnparsedName.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
Public Class SubmittingParty : Inherits AContactParty : Implements ISubmittingParty
    ''' <summary>
    ''' The backing fields start as empty strings and zero, so the getters return those values
    ''' rather than Nothing until something is set.
    ''' </summary>
    Private _code As String = String.Empty
    Private _customerId As Integer = 0
    Private _paymentType As String = String.Empty
    Public Property Code As String Implements ISubmittingParty.Code
        Get
            Return _code
        End Get
        Set(value As String)
            _code = value
        End Set
    End Property
    Public Property CustomerId As Integer Implements ISubmittingParty.CustomerId
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property

    Public ReadOnly Property PaddedVendor As String Implements ISubmittingParty.PaddedVendor
        Get
            ' A non-empty name gets eight trailing spaces, so "ABC" becomes "ABC" followed by
            ' eight spaces. A null or empty name yields an empty string with no padding.
            Return If(String.IsNullOrEmpty(UnparsedName), "", UnparsedName & "        ")
        End Get
    End Property
    Public Property PaymentType As String Implements ISubmittingParty.PaymentType
        Get
            Return _paymentType
        End Get
        Set(value As String)
            _paymentType = value
        End Set
    End Property
End Class
End Namespace
