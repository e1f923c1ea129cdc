' Declares two package query components with no members of their own, both producing
' PackageQueryRepository rows.
Imports ERecordingModule.DataAccess.DynamicQuery
Namespace Entity
Public Class PackageQuery
    Inherits QueryComponent(Of PackageQueryRepository)

End Class

Public Class PackageQueryWithoutXml
    Inherits QueryComponent(Of PackageQueryRepository)

End Class
End Namespace
