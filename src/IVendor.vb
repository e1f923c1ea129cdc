''' <summary>
''' Describes a vendor account with its customer and payment details, and a check of a clear-text
''' password against its stored credentials.
''' </summary>
Public Interface IVendor
    Property Id() As Integer
    Property Name() As String
    Property Code() As String
    Property CustomerId() As Integer
    Property PaymentType() As String
    Property Username() As String
    Property Password() As String
    Function IsAuthenticated(ByVal clearTextPassword As String) As Boolean
End Interface
