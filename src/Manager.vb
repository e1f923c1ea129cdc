Public Class Manager

#Region "Private Fields"


    Private Shared _brateNoUser As IUser

#End Region 'Private Fields

#Region "Public Properties"

    ''' <summary>
    ''' Created on first read, so the getter never returns Nothing. Assigning Nothing makes the
    ''' next read create a fresh BrateNoUser. One instance is shared by the whole process.
    ''' </summary>
    Public Shared Property BrateNoUser As IUser
        Get
            If _brateNoUser Is Nothing Then
                _brateNoUser = New Domain.BrateNoUser
            End If
            Return _brateNoUser
        End Get
        Set(value As IUser)
            _brateNoUser = value
        End Set
    End Property

#End Region 'Public Properties

End Class
