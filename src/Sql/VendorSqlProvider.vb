' Writes vendor rows to the eVendors table with parameterized SQL through the ADataHelper Insert
' and Update helpers. Both statements take their values from one parameter list built from an
' IVendor.
Imports System.Data.SQLClient
Imports System.Data
Imports ERecordingModule.DataAccess

Namespace Sql
Public Class VendorSqlProvider
    Inherits ADataHelper

    'eVendorID	int
    'eVendorName	varchar(max)
    'VendorCode	varchar(max)
    'CustomerID	int
    'eRejectionString	varchar(max)
    'PaymentType	int 

    Friend Function AddVendor(ByVal newVendor As IVendor) As Integer
        ' SCOPE_IDENTITY() after the INSERT returns the new eVendorID, which is handed back as the
        ' vendor's id.
        Dim id As Integer = Insert(Of Integer)("INSERT INTO eVendors (VendorName, VendorCode, CustomerID, eRejectionString, PaymentType) VALUES (@VendorName,@VendorCode,@CustomerID,@eRejectionString,@PaymentType) SELECT SCOPE_IDENTITY()", getVendorParameters(newVendor))
        Return id
    End Function


    Friend Function ChangeVendorInfo(ByVal changedVendor As IVendor) As Boolean
        ' Matches on vendor.Id. The result is True when at least one row changed, so an unknown id
        ' gives False. Neither statement writes the Username or Password columns.
        Return Update("UPDATE eVendors SET VendorName = @VendorName, VendorCode = @VendorCode, CustomerID = @CustomerID, eRejectionString = @eRejectionString, PaymentType = @PaymentType WHERE eVendorID = @eVendorID", getVendorParameters(changedVendor)) > 0
    End Function


    Private Function getVendorParameters(ByVal vendor As IVendor) As List(Of IDbDataParameter)
        Dim params As New List(Of IDbDataParameter)

        ' vendor.Id feeds the update's WHERE clause, so it must hold the stored id for
        ' ChangeVendorInfo to find the row.
        params.Add(New ERecordingModule.DataAccess.Parameter("@eVendorID", DbType.Int32, vendor.Id))
        params.Add(New ERecordingModule.DataAccess.Parameter("@VendorName", DbType.String, vendor.Name))
        params.Add(New ERecordingModule.DataAccess.Parameter("@VendorCode", DbType.String, vendor.Code))
        params.Add(New ERecordingModule.DataAccess.Parameter("@CustomerID", DbType.Int32, vendor.CustomerId))
        params.Add(New ERecordingModule.DataAccess.Parameter("@PaymentType", DbType.Int32, vendor.PaymentType))
        params.Add(New ERecordingModule.DataAccess.Parameter("@eRejectionString", DbType.String, vendor.eRejectionText))

        Return params
    End Function


End Class
End Namespace
