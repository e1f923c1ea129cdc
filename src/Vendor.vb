''' <summary>
''' Vendor record with customer, payment type, rejection text and login fields. Every string starts
''' empty and every integer at 0, so a vendor built but not filled has Id 0.
''' </summary>
Public Class Vendor
    Implements IVendor

    Private _code As String = String.Empty
    Private _customerId As Integer = 0
    Private _eRejectionText As String = String.Empty
    Private _id As Integer = 0
    Private _name As String = String.Empty
    Private _paymentType As String = String.Empty
    Private _userName As String = String.Empty
    Private _password As String = String.Empty

    ''' <summary>
    ''' Setters store the value as given, with no trimming or checks, so assigning Nothing makes a
    ''' property return Nothing despite the empty start.
    ''' </summary>
    Public Property Code As String Implements IVendor.Code
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property
    ''' <summary>
    ''' CustomerId links the vendor to a customer by number; it stays 0 until a caller sets it.
    ''' </summary>
    Public Property CustomerId As Integer Implements IVendor.CustomerId
        Get
            Return _customerId
        End Get
        Set(ByVal value As Integer)
            _customerId = value
        End Set
    End Property

    ''' <summary>
    ''' The lowercase e in eRejectionText matches the IVendor member it implements, so a rename must
    ''' change both.
    ''' </summary>
    Public Property eRejectionText As String Implements IVendor.eRejectionText
        Get
            Return _eRejectionText
        End Get
        Set(value As String)
            _eRejectionText = value
        End Set
    End Property

    Public Property Id As Integer Implements IVendor.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property Name As String Implements IVendor.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    ''' <summary>
    ''' PaymentType is free text; no set of allowed values is enforced here.
    ''' </summary>
    Public Property PaymentType As String Implements IVendor.PaymentType
        Get
            Return _paymentType
        End Get
        Set(ByVal value As String)
            _paymentType = value
        End Set
    End Property

    ''' <summary>
    ''' Password is held as a plain string and the getter returns it unchanged, alongside Username
    ''' for the login.
    ''' </summary>
    Public Property Password As String Implements IVendor.Password
        Get
            Return _password
        End Get
        Set(value As String)
            _password = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _userName; the field and property differ in case.
    ''' </summary>
    Public Property Username As String Implements IVendor.Username
        Get
            Return _userName
        End Get
        Set(value As String)
            _userName = value
        End Set
    End Property
End Class
