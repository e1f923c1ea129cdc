' Holds a vendor's identity, code, customer and payment details, and login credentials behind
' IVendor, and checks a supplied password against the stored one. Each property reads and writes
' its own private field without validation, and every field starts as an empty string or zero.
' IsAuthenticated is the only member with logic: it hashes the caller's input with the Hash
' extension and compares the result with Password.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
    Public Class Vendor : Implements IVendor
        Private _code As String = String.Empty
        Private _customerId As Integer = 0
        Private _id As Integer = 0
        Private _name As String = String.Empty
        Private _paymentType As String = String.Empty
        Private _userName As String = String.Empty
        Private _password As String = String.Empty

        Public Property Code As String Implements IVendor.Code
            Get
                Return _code
            End Get
            Set(value As String)
                _code = value
            End Set
        End Property

        Public Property CustomerId As Integer Implements IVendor.CustomerId
            Get
                Return _customerId
            End Get
            Set(value As Integer)
                _customerId = value
            End Set
        End Property

        Public Property Id As Integer Implements IVendor.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Public Property Name As String Implements IVendor.Name
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        Public Property PaymentType As String Implements IVendor.PaymentType
            Get
                Return _paymentType
            End Get
            Set(value As String)
                _paymentType = value
            End Set
        End Property

        ''' <summary>
        ''' Password is compared with the hash of the user's input, so it must hold that hashed form
        ''' for a match to succeed.
        ''' </summary>
        Public Property Password As String Implements IVendor.Password
            Get
                Return _password
            End Get
            Set(value As String)
                _password = value
            End Set
        End Property

        Public Property Username As String Implements IVendor.Username
            Get
                Return _userName
            End Get
            Set(value As String)
                _userName = value
            End Set
        End Property

        Public Function IsAuthenticated(userPassword As String) As Boolean Implements IVendor.IsAuthenticated
            ' A vendor whose stored password is null or empty never authenticates, whatever input
            ' is given. In that case the input is never hashed.
            If Not String.IsNullOrEmpty(Password) Then
                If Password = (userPassword.Hash) Then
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
