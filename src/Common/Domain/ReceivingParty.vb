' Receiving party takes all its members from AContactParty and adds none.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain

    Public Class ReceivingParty
        Inherits AContactParty
        Implements IReceivingParty

#Region " Public Properties "


#End Region

    End Class

End Namespace
