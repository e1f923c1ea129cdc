' Declares two read contracts. One is a submitting party that extends IParty with customer and
' payment details; the other is a signed-in user with department and cash drawer identifiers.
Imports ERecordingModule.TypeDefinition

Public Interface ISubmittingParty
    Inherits IParty
    Property Code() As String
    Property CustomerId() As Integer
    Property PaymentType() As String
    ReadOnly Property PaddedVendor() As String
End Interface

Public Interface IUser
    ReadOnly Property UserName() As String
    ReadOnly Property FullName() As String
    ReadOnly Property UserID() As Long
    ReadOnly Property CurrentDept() As String
    ReadOnly Property CurrentDeptID() As Long
    ReadOnly Property CashDrawerID() As Integer
End Interface
