Option Strict On
Namespace Test
''' <summary>
''' Test extension for the package data access provider.
''' </summary>
Partial Public Class PackageTestProvider
    Inherits DataAccess.APackageProvider

    ''' <summary>
    ''' Returns true if the package is new or false if the package already exists.
    ''' </summary>
    ''' <param name="packageNumber">The package number.</param>
    ''' <param name="vendorCode">The vendor code.</param>
    ''' <returns>True if the package is new or false if the package already exists.</returns>
    Public Overrides Function IsPackageNewSubmission(ByVal packageNumber As String, _
                                                     ByVal vendorCode As String) As Boolean

    End Function

    ''' <summary>
    ''' Returns all of the request packages.
    ''' </summary>
    ''' <returns>Returns all of the request packages.</returns>
    Public Overrides Function GetAll(ByVal type As ProcessType) As IEnumerable(Of IRequestPackage)

    End Function


End Class
End Namespace
