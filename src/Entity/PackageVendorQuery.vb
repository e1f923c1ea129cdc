Imports System.Linq
Imports ERecordingModule.DataAccess.DynamicQuery
Namespace Entity
Public Class PackageVendorQuery
    Inherits QueryWrapper(Of PackageQueryRepository)

    Private _vendorCode As String = String.Empty
    Public Sub New(ByVal queryComponent As QueryComponent(Of PackageQueryRepository), ByVal vendorCode As String)
        MyBase.New(queryComponent)
        _vendorCode = vendorCode
    End Sub


    Public Overrides Function Query() As System.Linq.IQueryable(Of PackageQueryRepository)
        Dim qry = MyBase.Query()

        ' Matches the vendor by its code string, not by id, on top of the wrapped query's
        ' conditions.
        Return qry.Where(Function(data) data.Vendor.VendorCode = Me._vendorCode)
    End Function
End Class
End Namespace
