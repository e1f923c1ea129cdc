' Builds a one-line contact summary for a requesting party from its name, contact type and contact
' value, leaving out any part that is empty.
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
Public Class RequestingParty : Inherits AContactParty : Implements IRequestingParty
    Public Property ContactName As String Implements IRequestingParty.ContactName
    Public Property ContactType As String Implements IRequestingParty.ContactType
    Public Property ContactValue As String Implements IRequestingParty.ContactValue

    ReadOnly Property ContactDisplay As String Implements IRequestingParty.ContactDisplay
        Get
            ' Type and value appear only when both are non-empty, and VB's <> treats Nothing as
            ' "". For example "Clerk", "Phone", "555" gives "Contact: Clerk, Phone: 555", while an
            ' empty value gives just "Contact: Clerk, ".
            Return String.Concat((If(ContactName <> "", "Contact: " & ContactName & ", ", "")),
                                 (If((ContactType <> "" And ContactValue <> ""),
                                    (If(ContactType <> "", ContactType & ": ", "") & If(ContactValue <> "", ContactValue, "N/A")),
                                    "")))
        End Get
    End Property
End Class
End Namespace
