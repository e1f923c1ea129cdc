' Wraps another package query component and drops packages whose status is Accepted or
' ReadyForNonRecording, comparing status IDs with those enum values cast to integers.
Imports System.Linq
Imports ERecordingModule.DataAccess.DynamicQuery

Namespace Entity
Public Class PackageQueryByStatusOfNotAccepted
    Inherits QueryWrapper(Of PackageQueryRepository)

    Public Sub New(queryComponent As QueryComponent(Of PackageQueryRepository))
        MyBase.New(queryComponent)
    End Sub

    Public Overrides Function Query() As System.Linq.IQueryable(Of PackageQueryRepository)
        ' The filter applies to the rows of the inner query.
        Dim qry = MyBase.Query()

        Return qry.Where(Function(data) data.Status.StatusID <> CType(ePackageStatus.StatusType.Accepted, Integer) AndAlso data.Status.StatusID <> CType(ePackageStatus.StatusType.ReadyForNonRecording, Integer))
    End Function
End Class
End Namespace
