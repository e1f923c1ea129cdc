''' <summary>
''' Receiving party that takes all its data from the contact-party base.
''' </summary>
Public Class ReceivingParty
    Inherits AContactParty
    Implements IReceivingParty
End Class
