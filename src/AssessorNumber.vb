''' <summary>
''' Holds one string for the assessor number interface. It starts as an empty string rather than
''' Nothing.
''' </summary>
Public Class AssessorNumber
    Implements IAssessorNumber

    Sub New()
        _Value = ""
    End Sub

    Private _Value As String
    Public Property Value As String Implements IAssessorNumber.Value
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property
End Class
