Namespace Domain
  Public Class RequestingParty
    Inherits AContactParty
    Implements IRequestingParty

    ''' <summary>
    ''' Represents the contact name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ContactName() As String Implements IRequestingParty.ContactName

    ''' <summary>
    ''' Represteds the contact method the requesting party wants to be contacted by.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ContactType() As String Implements IRequestingParty.ContactType

    ''' <summary>
    ''' Represents the contact value which is associated with the ContactType.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ContactValue() As String Implements IRequestingParty.ContactValue

    ''' <summary>
    ''' Represents all the above fields together.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ContactDisplay() As String Implements IRequestingParty.ContactDisplay
      Get
        ' The "Contact:" part appears only when ContactName is non-empty. The type and value part
        ' appears only when both are non-empty. With just a name, the text ends in ", ".
        Return (If(ContactName <> String.Empty, "Contact: " + ContactName + ", ", "")) + _
                      If((Not ContactType = String.Empty) And (Not ContactValue = String.Empty), (If(ContactType <> String.Empty, ContactType + ": ", "")) + _
                         (If(ContactValue = String.Empty, "N/A", ContactValue)), "")

      End Get
    End Property

  End Class
End Namespace
