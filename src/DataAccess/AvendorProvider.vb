' Abstract contract for vendor accounts. Vendors are looked up by id, code or credentials,
' credentials are checked, and vendors are added or updated.
Namespace DataAccess
    Public MustInherit Class AVendorProvider
        Public MustOverride Function AreVendorCredentialsValid(ByVal username As String, ByVal password As String) As Boolean
        Public MustOverride Function GetVendors() As IEnumerable(Of IVendor)
        Public MustOverride Function GetVendor(ByVal id As Integer) As IVendor
        Public MustOverride Function GetVendor(ByVal code As String) As IVendor
        Public MustOverride Function GetVendor(ByVal username As String, ByVal password As String) As IVendor
        Public MustOverride Function AddVendor(ByVal newVendor As IVendor) As Integer
        Public MustOverride Function ChangeVendorInfo(ByVal changedVendor As IVendor) As Boolean
        ''' <summary>
        ''' The password is passed unencrypted, and the vendor is identified by id.
        ''' </summary>
        Public MustOverride Function ChangeVendorPassword(ByVal unEncryptedPassword As String, ByVal vendorId As Integer) As Boolean
    End Class
End Namespace
