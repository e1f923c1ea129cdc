' Writes vendor records to the eVendors table in three ways: insert a new row, rewrite all of a
' row's columns, or change only its password. Insert and full update share one parameter list
' built from an IVendor by getVendorParameters. The SQL text for each action comes from a shared
' read-only property. The inherited Insert and Update helpers run the commands.
Namespace DataAccess.Sql
    Friend Class VendorSqlProvider
        Inherits ADataHelper

        Friend Function AddVendor(ByVal newVendor As IVendor) As Integer

            Return Me.Insert(Of Integer)(InsertString, getVendorParameters(newVendor))

        End Function

        ''' <summary>
        ''' True only when Update returns a count above zero, so an Id that matches no eVendorID
        ''' gives False.
        ''' </summary>
        Friend Function ChangeVendorInfo(ByVal changedVendor As IVendor) As Boolean
            Return Me.Update(UpdateString, getVendorParameters(changedVendor)) > 0

        End Function


        ''' <summary>
        ''' The password is written to the column exactly as passed, so the caller must supply it in
        ''' its stored form.
        ''' </summary>
        Friend Function ChangeVendorPassword(ByVal encryptedPassword As String, ByVal vendorId As Integer) As Boolean

            Dim Params As New List(Of IDbDataParameter)
            Params.Add(New Parameter("@eVendorID", DbType.Int32, vendorId))
            Params.Add(New Parameter("@Password", DbType.String, encryptedPassword))

            Return Me.Update(UpdatePasswordString, Params) > 0

        End Function
        ''' <summary>
        ''' Sets an explicit DbType on all seven parameters; any column added to either SQL text
        ''' needs a matching parameter here.
        ''' </summary>
        Private Function getVendorParameters(vendor As IVendor) As List(Of IDbDataParameter)
            Dim params As New List(Of IDbDataParameter)

            params.Add(New Parameter("@eVendorID", DbType.Int32, vendor.Id))
            params.Add(New Parameter("@VendorName", DbType.String, vendor.Name))
            params.Add(New Parameter("@VendorCode", DbType.String, vendor.Code))
            params.Add(New Parameter("@CustomerID", DbType.Int32, vendor.CustomerId))
            params.Add(New Parameter("@PaymentType", DbType.Int32, vendor.PaymentType))
            params.Add(New Parameter("@Password", DbType.String, vendor.Password))
            params.Add(New Parameter("@Username", DbType.String, vendor.Username))

            Return params
        End Function

        ''' <summary>
        ''' The batch runs the insert and then SELECT SCOPE_IDENTITY() as one command, so the
        ''' identity it reads is from this insert.
        ''' </summary>
        Private Shared ReadOnly Property InsertString As String
            Get
                Return "INSERT INTO eVendors (VendorName, VendorCode, CustomerID, PaymentType, Password, Username) " &
                        "VALUES (@VendorName,@VendorCode,@CustomerID,@PaymentType,@Password,@Username) " &
                        "SELECT SCOPE_IDENTITY()"
            End Get
        End Property


        ''' <summary>
        ''' Overwrites every non-key column, Password included, so vendor.Password must hold the
        ''' current stored value to keep it unchanged.
        ''' </summary>
        Private Shared ReadOnly Property UpdateString As String
            Get
                Return "UPDATE eVendors " &
                        "SET VendorName = @VendorName, " &
                        "VendorCode = @VendorCode, " &
                        "CustomerID = @CustomerID, " &
                        "PaymentType = @PaymentType, " &
                        "Password = @Password, " &
                        "Username = @Username " &
                        "WHERE eVendorID = @eVendorID"
            End Get
        End Property

        ''' <summary>
        ''' Touches only Password, leaving the other columns as they are.
        ''' </summary>
        Private Shared ReadOnly Property UpdatePasswordString As String
            Get
                Return "UPDATE eVendors " &
                "SET  Password = @Password " &
                "WHERE eVendorID = @eVendorID"
            End Get
        End Property

    End Class
End Namespace
