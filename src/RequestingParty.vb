''' <summary>
''' Requesting party whose data and behaviour all come from the contact-party base.
''' </summary>
Public Class RequestingParty
    Inherits AContactParty
    Implements IRequestingParty

End Class
