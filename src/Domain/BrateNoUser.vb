' Holds a user's identity, department and cash drawer as read-only values fixed by the
' six-argument constructor.
Imports ERecordingModule.Domain.Contracts
Namespace Domain
Public Class BrateNoUser
    Implements IUser

    ''' <summary>
    ''' The Integer ids are widened into Long fields, and UserID and CurrentDeptID return them as
    ''' Long.
    ''' </summary>
    Public Sub New(ByVal userName As String, ByVal userId As Integer, ByVal fullName As String, ByVal currentDept As String, ByVal currentDeptId As Integer, ByVal cashDrawerId As Integer)
        Me._userName = userName
        Me._userID = userId
        Me._fullName = fullName
        Me._currentDept = currentDept
        Me._currentDeptID = currentDeptId
        Me._cashDrawerID = cashDrawerId
    End Sub

    ''' <summary>
    ''' Leaves names Nothing and ids 0, and no setter exists to fill them later.
    ''' </summary>
    Public Sub New()

    End Sub

#Region "Properties"
    Public ReadOnly Property CashDrawerID As Integer Implements IUser.CashDrawerID
    Get
        Return _cashDrawerID
    End Get
    End Property

    Public ReadOnly Property CurrentDept As String Implements IUser.CurrentDept
    Get
        Return _currentDept
    End Get
    End Property

    Public ReadOnly Property CurrentDeptID As Long Implements IUser.CurrentDeptID
    Get
        Return _currentDeptID
    End Get
    End Property

    Public ReadOnly Property FullName As String Implements IUser.FullName
    Get
        Return _fullName
    End Get
    End Property

    Public ReadOnly Property UserID As Long Implements IUser.UserID
    Get
        Return _userID
    End Get
    End Property

    Public ReadOnly Property UserName As String Implements IUser.UserName
    Get
        Return _userName
    End Get
    End Property
#End Region

#Region "Private Members"
    Private _userName As String
    Private _userID As Long
    Private _fullName As String
    Private _currentDept As String
    Private _currentDeptID As Long
    Private _cashDrawerID As Integer
    Private _trackPrinting As Boolean
#End Region

End Class
End Namespace
