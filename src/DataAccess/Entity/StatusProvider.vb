' Looks up a package's status by joining ePackage to ePackageStatus on StatusID, then returns a
' Status whose Description is that StatusID cast to StatusType, defaulting to Error.
Imports System
Imports System.Linq
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
    Friend Class StatusProvider
        Inherits AStatusProvider
        ''' <summary>
        ''' Gets the Package's status
        ''' </summary>
        Public Overrides Function GetPackageStatus(packageId As Integer) As IStatus
            Using context = Repository.GetContext()
                ' The join is inner, so this is Nothing when the package ID is absent or its
                ' StatusID matches no status row.
                Dim statusTuple = (From package In context.ePackage
                                   Where package.ePackageID = packageId
                                   Join status In context.ePackageStatus
                                     On package.StatusID Equals status.StatusID
                                   Select status).FirstOrDefault()
                Dim packageStatus As StatusType = StatusType.Error
                Dim errors As New List(Of IRecordingError)

                If (statusTuple IsNot Nothing) Then
                    ' A found row with StatusID zero or below keeps Error but adds no message.
                    If (statusTuple.StatusID > 0) Then

                        packageStatus = CType(statusTuple.StatusID, StatusType)
                    End If
                Else
                    errors.Add(New RecordingError() With {.Message = String.Format("No Package status has been found, Id:{0}", packageId)})
                End If

                ' Errors is never Nothing, and it is empty whenever a row was found.
                Return New Status() With {.Description = packageStatus, .Errors = errors}
            End Using
        End Function

    End Class
End Namespace
