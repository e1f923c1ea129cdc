Imports ERecordingModule.DataAccess

Namespace Entity

    Partial Public Class PackageProvider
        Inherits APackageProvider


        ''' <summary>
        ''' A package counts as already submitted only when both its number and its vendor code
        ''' match. The same number under another vendor counts as new.
        ''' </summary>
        Public Overrides Function IsPackageNewSubmission(packageNumber As String, vendorCode As String) As Boolean

            Using db = DataController.GetContext()

                Dim doc = (From pack In db.ePackage
                           Join v In db.eVendors On pack.eVendorID Equals v.eVendorID
                           Where pack.PackageNumber = packageNumber And v.VendorCode = vendorCode
                           Select pack).FirstOrDefault()

                ' Returning inside the Using block still disposes the context.
                If doc IsNot Nothing Then
                    Return False
                End If
            End Using

            Return True
        End Function

        Public Overrides Function SavePackage(package As IRequestPackage) As Boolean

            Dim provider As ERecordingModule.Sql.PackageProvider = New ERecordingModule.Sql.PackageProvider()

            Return provider.SavePackage(package)
        End Function

        Public Overrides Function RetrievePackage(packageId As String) As Interfaces.IRequestPackage

            Return getSingleRequest(packageId)
        End Function

        Public Overrides Function RetrieveRejected(packageId As String) As Interfaces.IRequestPackage
            Return getSingleRequest(packageId)
        End Function


        ''' <summary>
        ''' Any other process type yields Nothing, so callers must check the result before
        ''' enumerating it.
        ''' </summary>
        Public Overrides Function GetAll(type As ProcessType) As IEnumerable(Of Interfaces.IRequestPackage)
            Select Case type
                Case ProcessType.FilesFound
                    Return getAllWithXml()
                Case ProcessType.FilesAdded
                    Return getAllWithoutXML()
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing when request is Nothing. Otherwise packageStatus and rejections must
        ''' both be set, since they are used without checks.
        ''' </summary>
        Private Function populateRequest(request As ePackage, xml As ePackageXML,
                                         packageStatus As ePackageStatus, rejections As IEnumerable(Of ePackageRejections),
                                         vendor As eVendors) As IRequestPackage
            Dim prime As IRequestPackage = Nothing

            If request IsNot Nothing Then
                prime = New ERequestPackage(request.ePackageID)
                prime.DateTimeOf = request.DateTimeReceived
                ' This holds the vendor ID from the package row.
                prime.InternalAcctId = request.eVendorID
                prime.XmlFileName = request.XMLFileName
                prime.XmlRelativePath = request.XMLRelativePath
                prime.PackageNumber = request.PackageNumber
                prime.SubmitterName = request.SubmitterName

                If vendor IsNot Nothing Then
                    prime.SubmittingParty = New SubmittingParty() With {.UparsedName = vendor.VendorName}
                End If

                If xml IsNot Nothing Then
                    prime.OriginalXmlRequest = xml.FullXML
                End If

                ' CType on an enum does not check the value, so a status ID with no matching
                ' StatusType is still kept.
                prime.Status = New Classes.Status() With {.Description = CType(packageStatus.StatusID, Classes.StatusType)}

                ' Each rejection row adds one error carrying its text, in enumeration order.
                For Each rej As ePackageRejections In rejections
                    prime.Status.Errors.Add(New RecordingError() With {.Message = rej.eRejectionText})
                Next
            End If

            Return prime
        End Function

    End Class

End Namespace
