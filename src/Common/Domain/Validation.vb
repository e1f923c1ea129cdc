Namespace Common.Domain
''' <summary>
'''  The validation of an attribute is only run if the property is true, otherwise it can be cast to
'''  state things like ignore @endorsement documents from vendor
''' </summary>
Friend Class Validation : Inherits Attribute

    ''' <summary>
    ''' Defaults to False, so validation is skipped unless this is set.
    ''' </summary>
    Public Property ShouldValidate As Boolean

End Class
End Namespace
