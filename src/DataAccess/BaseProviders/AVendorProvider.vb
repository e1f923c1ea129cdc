Option Explicit On
Option Strict Off

Imports ERecordingModule.BaseProviders.Common
Imports ERecordingModule.Common.Interfaces
Imports System.Collections.Generic

Namespace DataAccess.BaseProviders
''' <summary>
''' GetVendor is overloaded by Int32 id, by String code, and by username plus password. A String
''' argument always binds to the code overload, even when it holds digits. AddVendor returns the new
''' record's id. ChangeVendorPassword takes the vendor by Integer id, not by object.
''' </summary>
Public MustInherit Class AVendorProvider

    ''' <summary>
    ''' Verify the vendor credentials passed in with the information stored in the datastore.
    ''' </summary>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function AreVendorCredentialsValid(ByVal username As String, ByVal password As String) As Boolean

    ''' <summary>
    ''' Get the full Vendor list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetVendors() As IEnumerable(Of IVendor)

    ''' <summary>
    ''' Get the vendor that is associated with the id
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetVendor(ByVal id As Int32) As IVendor

    ''' <summary>
    ''' Get the vendor that is associated with the vendor code
    ''' </summary>
    ''' <param name="code">The vendor code identifying the Vendor object to be returned</param>
    ''' <remarks></remarks>
    Public MustOverride Function GetVendor(ByVal code As String) As IVendor

    ''' <summary>
    ''' Get the vendor based on the username and password
    ''' </summary>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetVendor(username As String, password As String) As IVendor

    ''' <summary>
    ''' Add a new vendor to the system.
    ''' </summary>
    ''' <param name="newVendor">The new vendor object.</param>
    ''' <returns>Return the Id of the new vendor record</returns>
    ''' <remarks></remarks>
    Public MustOverride Function AddVendor(ByVal newVendor As IVendor) As Integer

    ''' <summary>
    ''' Save all changes to the parameter vendor object.
    ''' </summary>
    ''' <param name="changedVendor">The changeVendor object.</param>
    ''' <remarks></remarks>
    Public MustOverride Function ChangeVendorInfo(ByVal changedVendor As IVendor) As Boolean

    ''' <summary>
    ''' Change user password
    ''' </summary>
    ''' <param name="unEncryptedPassword"></param>
    ''' <param name="vendorId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function ChangeVendorPassword(ByVal unEncryptedPassword As String, ByVal vendorId As Integer) As Boolean
End Class
End Namespace
