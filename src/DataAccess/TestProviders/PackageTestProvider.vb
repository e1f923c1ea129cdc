' Supplies canned package data in place of a real package provider by overriding
' APackageProvider's save and retrieve methods and adding fixed status and instrument-type
' lookups. Both retrieve methods turn the package id into a number of at least 1 and pass it to
' GetPackage, and the rejected variant then overwrites the status of the returned package. The
' methods shown keep no fields between calls.
Imports ERecordingModule.Common.Domain
Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common
Imports ERecordingModule.DataAccess.BaseProviders

Namespace DataAccess.TestProviders
    Partial Friend Class PackageTestProvider
        Inherits APackageProvider

#Region "Public Methods"

        ''' <summary>
        ''' With an empty body, the function returns Boolean's default value, False.
        ''' </summary>
        Public Overrides Function SavePackage(package As IRequestPackage) As Boolean

        End Function

        Public Overrides Function RetrievePackage(ByVal packageId As String, ByVal vendorCode As String) As IRequestPackage
            Dim id As Integer = 1
            ' When parsing fails, TryParse sets id to 0, so the clamp on the next line still
            ' applies. For example, "abc" gives 0 and then 1, and "-5" also ends up as 1.
            Integer.TryParse(packageId, id)
            If id < 1 Then id = 1
            Return GetPackage(id)

        End Function

        Public Overrides Function RetrieveRejected(ByVal packageId As String, ByVal vendorCode As String) As IRequestPackage
            Dim id As Integer = 1
            Integer.TryParse(packageId, id)
            If id < 1 Then id = 1
            Dim package As IRequestPackage = GetPackage(id)
            ' This replaces the status of the package returned by GetPackage with a new Rejected
            ' status holding four rejection errors, whatever status that package had before.
            package.Status = New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Rejected}
            package.Status.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
            package.Status.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
            package.Status.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
            package.Status.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})
            Return package
        End Function


        Public Function GetPackageStatus(packageId As String) As Common.Domain.Status
            ' The test is an exact string comparison, so "01" does not match here. It still parses
            ' as a number, so it falls through to the list lookup below.
            If packageId = "1" Or
               packageId = "2" Or
               packageId = "3" Or
               packageId = "4" Then

                Return New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Accepted}
            End If
            ' A fixed seed of 0 makes the random sequence repeat, so index has the same value on
            ' every call. Next(0, 3) returns only 0, 1 or 2.
            Dim r As New Random(0)
            Dim index As Integer = r.Next(0, 3)
            Dim items As New List(Of IStatus)

            Dim rejection = New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Rejected}
            rejection.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
            rejection.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
            rejection.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
            rejection.Errors.Add(New Common.Domain.RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

            Dim accepted1 = New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Accepted}
            Dim accepted2 = New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Accepted}
            Dim processing = New Common.Domain.Status With {.Description = Common.TypeDefinition.StatusType.Received}

            items.Add(rejection)
            items.Add(accepted1)
            items.Add(accepted2)
            items.Add(processing)
            Dim id As Integer = 1
            ' Numeric ids other than "1" to "4" get the status at index. Non-numeric ids fall
            ' through to the plain Accepted status.
            If Integer.TryParse(packageId, id) Then Return items(index)
            Return accepted1
        End Function

        Public Function GetInstrumentTypes() As List(Of IInstrumentType)

            ' A new list of seven name and code pairs is built on each call, so a caller that
            ' changes it does not affect later results.
            Dim results As New List(Of IInstrumentType)
            results.Add(New Common.Domain.InstrumentType With {.Name = "BIRTH CERT", .Code = "BRTH"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "DEEDS", .Code = "DEEDS"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "EASEMENTS", .Code = "EASMNT"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "POWER ATTY", .Code = "PWATNY"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "MORTGAGES", .Code = "MORTGS"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "ANNUAL REP", .Code = "ANNREP"})
            results.Add(New Common.Domain.InstrumentType With {.Name = "CONTRACTS", .Code = "CNTRCT"})
            Return results
        End Function

#End Region

    End Class
End Namespace
