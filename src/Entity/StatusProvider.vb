' Looks up a package's status by package number. A missing package gives an Error status with a
' message, and a status id of zero or below gives Error with no message.
Imports ERecordingModule.DataAccess

Namespace Entity
    Public Class StatusProvider
        Inherits AStatusProvider


        Public Overrides Function GetPackageStatus(packageNumber As String) As Interfaces.IStatus

            Using db = DataController.GetContext()
                ' If several packages share the number, FirstOrDefault takes any one of them,
                ' because the query has no ordering.
                Dim packageStatus = (From pack In db.ePackage
                                     Where pack.PackageNumber = packageNumber
                                     Join stat In db.ePackageStatus On pack.StatusID Equals stat.StatusID
                                     Select stat).FirstOrDefault()

                Dim currentStatus As Classes.StatusType = Classes.StatusType.Error
                Dim errors As New List(Of IRecordingError)

                If packageStatus IsNot Nothing Then
                    ' Error is the default, and it stays Error when the id is not positive.
                    If packageStatus.StatusID > 0 Then
                        currentStatus = CType(packageStatus.StatusID, Classes.StatusType)
                    End If
                Else
                    errors.Add(New RecordingError() With {.Message = String.Format("No Package with #{0} has been found", packageNumber)})
                End If

                Dim result As New Status() With {.Description = currentStatus, .Errors = errors}

                Return result
            End Using
        End Function

    End Class
End Namespace
