

' Holds an assessor number as a string, which is empty rather than Nothing until set.
Namespace Domain
  Public Class AssessorNumber
    Implements IAssessorNumber

    Private _value As String = ""
    Public Property Value As String Implements IAssessorNumber.Value
      Get
        Return _value
      End Get
      Set(ByVal value As String)
        _value = value
      End Set
    End Property

  End Class
End Namespace
