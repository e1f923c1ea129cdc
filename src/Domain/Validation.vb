' Attribute carrying one ShouldValidate flag, which is false unless set.
Namespace Domain
  Friend Class Validation
    Inherits Attribute
    Public Property ShouldValidate As Boolean

  End Class
End Namespace
