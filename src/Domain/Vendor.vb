Namespace Domain
  ''' <summary>
  ''' Vendor account with login data. Username and Password start as String.Empty, meaning no
  ''' credentials are available. Password holds the hashed form, because IsAuthenticated compares it
  ''' with the Hash() of the supplied text.
  ''' </summary>
  Public Class Vendor
    Implements ERecordingModule.Domain.IVendor

    Private _code As String = String.Empty
    Private _customerId As Integer = 0
    Private _eRejectionText As String = String.Empty
    Private _id As Integer = 0
    Private _name As String = String.Empty
    Private _paymentType As String = String.Empty
    Private _userName As String = String.Empty
    Private _password As String = String.Empty

    ''' <summary>
    ''' The code for the vendor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Code() As String Implements ERecordingModule.Domain.IVendor.Code
      Get
        Return _code
      End Get
      Set(ByVal value As String)
        _code = value
      End Set
    End Property

    ''' <summary>
    ''' The id from idx of the vendor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CustomerId() As Integer Implements ERecordingModule.Domain.IVendor.CustomerId
      Get
        Return _customerId
      End Get
      Set(ByVal value As Integer)
        _customerId = value
      End Set
    End Property

    ''' <summary>
    ''' The id of the vendor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Id() As Integer Implements ERecordingModule.Domain.IVendor.Id
      Get
        Return _id
      End Get
      Set(ByVal value As Integer)
        _id = value
      End Set
    End Property

    ''' <summary>
    ''' The name of the vendor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name() As String Implements ERecordingModule.Domain.IVendor.Name
      Get
        Return _name
      End Get
      Set(ByVal value As String)
        _name = value
      End Set
    End Property

    ''' <summary>
    ''' The payment type of the vendor.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PaymentType() As String Implements ERecordingModule.Domain.IVendor.PaymentType
      Get
        Return _paymentType
      End Get
      Set(ByVal value As String)
        _paymentType = value
      End Set
    End Property

    ''' <summary>
    ''' The password for the vendor or empty sting if not available.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Password() As String Implements ERecordingModule.Domain.IVendor.Password
      Get
        Return _password
      End Get
      Set(ByVal value As String)
        _password = value
      End Set
    End Property

    ''' <summary>
    ''' The username of the vendor or empty string if not available.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Username() As String Implements ERecordingModule.Domain.IVendor.Username
      Get
        Return _userName
      End Get
      Set(ByVal value As String)
        _userName = value
      End Set
    End Property

    ''' <summary>
    ''' Returns True only when a stored password exists and equals the hash of the supplied text.
    ''' The comparison is an ordinal string equality on the hashed values.
    ''' </summary>
    Public Function IsAuthenticated(ByVal clearTextPassword As String) As Boolean Implements ERecordingModule.Domain.IVendor.IsAuthenticated
      ' A vendor without a stored password can never authenticate, whatever text is supplied.
      If Not String.IsNullOrEmpty(Me.Password) Then
        If Me.Password = clearTextPassword.Hash() Then
          Return True
        Else
          Return False
        End If
      Else
        Return False
      End If
    End Function
  End Class
End Namespace
