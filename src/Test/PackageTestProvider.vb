' Serves fixed sample data in place of a real package store, under the APackageProvider contract.
' RetrieveRejected repeats RetrievePackage's id handling, then replaces the package's status with
' a Rejected one carrying four canned rejection errors. GetPackageStatus picks a status from the
' id text alone, and GetInstrumentTypes returns a constant list. No state is kept between calls.
Imports ERecordingModule.DataAccess

Namespace Test

Partial Public Class PackageTestProvider
    Inherits APackageProvider

#Region "APackageProvider Implementation"

    Public Overrides Function SavePackage(package As [Object].IRequestPackage) As Boolean
    End Function

    Public Overrides Function RetrievePackage(packageId As String) As [Object].IRequestPackage
        Dim id As Integer = 1
        ' TryParse writes 0 into id when parsing fails, so the default of 1 does not survive bad
        ' input; the next line restores it.
        Integer.TryParse(packageId, id)
        ' Clamps to 1: for example "abc" gives 0 and "-5" gives -5, and both become 1, while "7"
        ' stays 7.
        If id < 1 Then id = 1
        Dim p = GetPackage(id)
        Return p
    End Function

    Public Overrides Function RetrieveRejected(packageId As String) As [Object].IRequestPackage
        Dim id As Integer = 1
        Integer.TryParse(packageId, id)
        If id < 1 Then id = 1
        Dim p = GetPackage(id)
        ' A new Status object replaces the one GetPackage set, so none of its earlier errors carry
        ' over; only the four added below are attached here.
        p.Status = New [Object].Status With {.Description = [Object].StatusType.Rejected}
        p.Status.Errors.Add(New [Object].RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
        p.Status.Errors.Add(New [Object].RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
        p.Status.Errors.Add(New [Object].RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
        p.Status.Errors.Add(New [Object].RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})
        Return p
    End Function

#End Region

    Public Function GetPackageStatus(packageId As String) As [Object].Status

        ' The match is on exact text, so "01" or " 2" miss this branch and fall through to the
        ' fixed-seed pick below.
        If packageId = "1" Or packageId = "2" Or packageId = "3" Or packageId = "4" Then
            Return New [Object].Status With {.Description = [Object].StatusType.Recorded}
        End If

        Dim rejected As New [Object].Status With {.Description = [Object].StatusType.Rejected}
        rejected.Errors.Add(New [Object].RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
        rejected.Errors.Add(New [Object].RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
        rejected.Errors.Add(New [Object].RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
        rejected.Errors.Add(New [Object].RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

        Dim recorded As New [Object].Status With {.Description = [Object].StatusType.Recorded}
        Dim accepted As New [Object].Status With {.Description = [Object].StatusType.Accepted}
        Dim received As New [Object].Status With {.Description = [Object].StatusType.Received}

        ' Order matters, since the index i below selects from this list.
        Dim statuses As New List(Of [Object].IStatus)
        statuses.Add(rejected)
        statuses.Add(recorded)
        statuses.Add(accepted)
        statuses.Add(received)

        ' With a fixed seed of 0, i is the same on every call. Next excludes its upper bound, so i
        ' is 0, 1 or 2 and only the first three entries of statuses can be chosen.
        Dim rnd As New System.Random(0)
        Dim i = rnd.Next(0, 3)


        ' pid is filled only by TryParse and never read afterwards; the call serves purely as a
        ' numeric test.
        Dim pid As Integer = 1
        ' Any other numeric id gets statuses(i), while a non-numeric id gets Recorded.
        If Integer.TryParse(packageId, pid) Then
            Return statuses(i)
        End If

        Return recorded
    End Function

    Public Function GetInstrumentTypes() As List(Of ERecordingModule.Object.IInstrumentType)

        Dim instrumentTypes As New List(Of [Object].IInstrumentType)
        ' The list is built anew on each call, so callers may change it freely; its seven entries
        ' keep this order, each pairing a Name with a Code.
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "BIRTH CERT", .Code = "BRTH"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "DEEDS", .Code = "DEEDS"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "EASEMENTS", .Code = "EASMNT"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "POWER ATTY", .Code = "PWATNY"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "MORTGAGES", .Code = "MORTGS"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "ANNUAL REP", .Code = "ANNREP"})
        instrumentTypes.Add(New [Object].InstrumentType With {.Name = "CONTRACTS", .Code = "CNTRCT"})

        Return instrumentTypes
    End Function

End Class
End Namespace
