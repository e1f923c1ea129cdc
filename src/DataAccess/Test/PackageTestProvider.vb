' Supplies canned package data without real storage: saving always reports failure, retrieval
' turns the package id into a positive number for GetPackage, and the rejected variant overwrites
' that package's status with a fixed rejection. Status lookups return Accepted for ids 1 to 4 or
' non-numeric ids, and otherwise a randomly chosen status. Instrument types come from a fixed list
' of seven. No state is kept between calls, so methods can be called in any order.
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Test
    Partial Friend Class PackageTestProvider
        Inherits APackageProvider


        ''' <summary>
        ''' Nothing is stored; callers always get False.
        ''' </summary>
        Public Overrides Function SavePackage(package As IRequestPackage) As Boolean
            Return False
        End Function

        Public Overrides Function RetrievePackage(packageId As String, vendorCode As String) As IRequestPackage
            Dim id As Integer = 1
            ' TryParse sets id to 0 when the text is not a number, so the initial 1 is lost; the
            ' check below restores it, so "abc" and "-3" both end as 1.
            Integer.TryParse(packageId, id)

            If id < 1 Then
                id = 1
            End If

            Return GetPackage(id)
        End Function

        Public Overrides Function RetrieveRejected(packageId As String, vendorCode As String) As IRequestPackage
            Dim id As Integer = 1
            Integer.TryParse(packageId, id)

            If id < 1 Then
                id = 1
            End If
            Dim pkg = GetPackage(id)

            ' The status from GetPackage is replaced outright before the four rejection errors are
            ' added.
            pkg.Status = New Status With {.Description = StatusType.Rejected}

            pkg.Status.Errors.Add(New RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
            pkg.Status.Errors.Add(New RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
            pkg.Status.Errors.Add(New RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
            pkg.Status.Errors.Add(New RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

            Return pkg
        End Function

        Public Function GetPackageStatus(packageId As String) As Status
            'test random statuses
            If packageId = "1" Or packageId = "2" Or packageId = "3" Or packageId = "4" Then
                ' These four ids skip the random choice and always report Accepted.
                Return New Status With {.Description = StatusType.Accepted}
            End If

            ' Seeded from the clock, so calls give different statuses.
            Dim r As New Random()

            ' Next(0, 4) returns 0 to 3, so any of the four list entries can be chosen.
            Dim rand As Integer = r.Next(0, 4)

            ' Two of the four entries are Accepted, so a numeric id outside 1 to 4 comes back
            ' Accepted about half the time, and Rejected or Received about a quarter each.
            Dim statusList As New List(Of IStatus)

            Dim rejectedStatus = New Status With {.Description = StatusType.Rejected}

            rejectedStatus.Errors.Add(New RecordingError With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
            rejectedStatus.Errors.Add(New RecordingError With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
            rejectedStatus.Errors.Add(New RecordingError With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
            rejectedStatus.Errors.Add(New RecordingError With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

            Dim approvedStatus As New Status With {.Description = StatusType.Accepted}

            Dim secondApprovedStatus As New Status With {.Description = StatusType.Accepted}

            Dim newStatus As New Status With {.Description = StatusType.Received}

            statusList.Add(rejectedStatus)
            statusList.Add(approvedStatus)
            statusList.Add(secondApprovedStatus)
            statusList.Add(newStatus)

            Dim packageidNumeric As Integer = 1

            ' Only parse success matters; the parsed value is not used. For "7" a random entry is
            ' returned; for "abc" the result is always Accepted.
            Dim isNum = Integer.TryParse(packageId, packageidNumeric)

            If isNum Then
                Return statusList(rand)
            Else
                Return approvedStatus
            End If

        End Function

        Public Function GetInstrumentTypes() As List(Of IInstrumentType)
            ' A new list is built on each call, so a caller changing it does not affect later
            ' calls.
            Dim l = New List(Of IInstrumentType)()

            l.Add(New InstrumentType With {.Name = "BIRTH CERT", .Code = "BRTH"})
            l.Add(New InstrumentType With {.Name = "DEEDS", .Code = "DEEDS"})
            l.Add(New InstrumentType With {.Name = "EASEMENTS", .Code = "EASMNT"})
            l.Add(New InstrumentType With {.Name = "POWER ATTY", .Code = "PWATNY"})
            l.Add(New InstrumentType With {.Name = "MORTGAGES", .Code = "MORTGS"})
            l.Add(New InstrumentType With {.Name = "ANNUAL REP", .Code = "ANNREP"})
            l.Add(New InstrumentType With {.Name = "CONTRACTS", .Code = "CNTRCT"})

            Return l
        End Function

    End Class
End Namespace
