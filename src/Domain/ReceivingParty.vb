' A receiving party that adds nothing to AContactParty beyond implementing IReceivingParty.
Namespace Domain
    Public Class ReceivingParty
        Inherits AContactParty
        Implements IReceivingParty

    End Class

End Namespace
