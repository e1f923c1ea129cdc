' Reads vendors through an entity context from Repository.GetContext, opening and disposing a
' fresh context in each method, and hands every write to DataAccess.Sql.VendorSqlProvider.
' Credentials are checked by comparing the stored Password column with the hashed form of the
' supplied password, so a plain password is never compared with the column.
Namespace DataAccess.Entity
Public Class VendorProvider
    Inherits AVendorProvider


    ''' <summary>
    ''' Looks up by user name only and compares the hash afterwards in memory. If several rows share
    ''' a user name, only the first one returned is checked, and an unknown user name gives False.
    ''' </summary>
    Public Overrides Function AreVendorCredentialsValid(ByVal username As String, ByVal password As String) As Boolean
        Dim vndr As eVendors

        Using db = Repository.GetContext
        vndr = db.eVendors.Where(Function(vendor) vendor.Username = username).FirstOrDefault
        End Using

        If Not vndr Is Nothing Then
            If vndr.Password = password.Hash Then Return True
        End If
        Return False
    End Function


    Public Overrides Function GetVendor(ByVal code As String) As IVendor
        Using db = Repository.GetContext
        Dim evendor = db.eVendors.Where(Function(vendor) vendor.VendorCode = code).FirstOrDefault
        ' Whatever FirstOrDefault finds, including Nothing when no vendor code matches, is passed
        ' straight to ToVendor.
        Return evendor.ToVendor
        End Using
    End Function

    Public Overrides Function GetVendor(ByVal id As Integer) As IVendor
        Using db = Repository.GetContext
        Dim evendor = db.eVendors.Where(Function(vendor) vendor.eVendorID = id).FirstOrDefault
        Return evendor.ToVendor
        End Using
    End Function

    Public Overrides Function GetVendors() As IEnumerable(Of IVendor)
        Using db = Repository.GetContext
        Dim Evendors = From vendor In db.eVendors
        Dim vendorObjs As New List(Of IVendor)
        ' The deferred query is enumerated here, inside the Using, so the context is still open.
        ' The list is filled before returning, so callers never enumerate a disposed context.
        For Each vendor In Evendors
            vendorObjs.Add(vendor.ToVendor)
        Next
        Return vendorObjs
        End Using
    End Function


    ''' <summary>
    ''' Writes go through the SQL provider, not the entity context; the new id is whatever that
    ''' provider returns.
    ''' </summary>
    Public Overrides Function AddVendor(ByVal newVendor As IVendor) As Integer
        Dim provider As New DataAccess.Sql.VendorSqlProvider
        Return provider.AddVendor(newVendor)
    End Function

    Public Overrides Function ChangeVendorInfo(ByVal changedVendor As IVendor) As Boolean
        Dim provider As New DataAccess.Sql.VendorSqlProvider
        Return provider.ChangeVendorInfo(changedVendor)
    End Function

    ''' <summary>
    ''' The vendor whose user name matches and whose stored hash is that of the password; an empty
    ''' Vendor otherwise.
    ''' </summary>
    Public Overrides Function GetVendor(ByVal username As String, ByVal password As String) As IVendor
        ' The hash is taken before the query, so the lambda compares with a captured value instead
        ' of calling Hash inside the query.
        Dim hashed = password.Hash
        Using db = Repository.GetContext
        Dim evendor = db.eVendors.Where(Function(vendor) vendor.Username = username And vendor.Password = hashed).FirstOrDefault
        Return evendor.ToVendor
        End Using
    End Function

    ''' <summary>
    ''' Stores the hash of the new password, which IsAuthenticated and AreVendorCredentialsValid
    ''' compare with.
    ''' </summary>
    Public Overrides Function ChangeVendorPassword(ByVal unEncryptedPassword As String, ByVal vendorId As Integer) As Boolean
        Dim provider As New DataAccess.Sql.VendorSqlProvider
        Return provider.ChangeVendorPassword(unEncryptedPassword.Hash, vendorId)
    End Function
End Class
End Namespace
