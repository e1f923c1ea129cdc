' Implements IUser as an immutable record: name, id, full name, current department and cash drawer
' are fixed at construction and exposed only through read-only properties.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class BrateNoUser : Implements IUser

        Private ReadOnly _userName As String
        Private ReadOnly _userID As Long
        Private ReadOnly _fullName As String
        Private ReadOnly _currentDept As String
        Private ReadOnly _currentDeptID As Long
        Private ReadOnly _cashDrawerID As Integer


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

        ''' <summary>
        ''' userId and currentDeptId arrive as Integer and widen to the Long fields, so ids passed
        ''' in are limited to the Integer range even though the properties return Long.
        ''' </summary>
        Public Sub New(ByVal userName As String, ByVal userId As Integer, ByVal fullName As String, ByVal currentDept As String, ByVal currentDeptId As Integer, ByVal cashDrawerId As Integer)
            _userName = userName
            _userID = userId
            _fullName = fullName
            _currentDept = currentDept
            _currentDeptID = currentDeptId
            _cashDrawerID = cashDrawerId

        End Sub

        ''' <summary>
        ''' Leaves every field at its default, names and department Nothing, ids and drawer 0;
        ''' because the fields are ReadOnly, they cannot be filled in afterwards.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class

End Namespace
