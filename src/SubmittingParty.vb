''' <summary>
''' Submitting party: the contact-party base plus a code string that starts empty.
''' </summary>
Public Class SubmittingParty
    Inherits AContactParty
    Implements ISubmittingParty

    Private _code As String = String.Empty

    Public Property Code As String Implements ISubmittingParty.Code
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property
End Class
