' Writes eRecording packages to the ePackage table and related tables through the ADataHelper
' Insert, Update and Delete helpers, each of which takes SQL text and a parameter list.
' SavePackage is the main entry point. It validates the package, then either inserts a new package
' with its original XML, or updates an existing one, saves its rejections and archives it once
' accepted. An ePackageId above zero marks a stored package, and getPackageParameters builds the
' one parameter list shared by the insert and the update. The Friend members each make a small
' change to status and queue, XML file location, or receipts.
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Sql
Public Class PackageProvider
    Inherits ADataHelper



    ''' <summary>
    ''' save new or updated eRecording information for a package
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    Public Function SavePackage(ByVal package As IRequestPackage) As Boolean
        ' Validation guards getPackageParameters, which dereferences SubmittingParty, Status and
        ' RequestingParty. The error texts are discarded, and any failure just returns False
        ' without touching the database.
        If ValidatePackage(package).Count = 0 Then
            If package.ePackageId > 0 Then
                'existing package... update it
                Dim changed = ChangePackage(package)
                ' Rejections are saved and the archive check runs even when the update matched no
                ' row. Their results are ignored, so the return value is only the update's.
                Repository.Rejections.SavePackageRejections(package, package.Status)
                If package.Status.Description = StatusType.Accepted Then
                    'if the package is in 'recorded' (accepted) status then archive it
                    Repository.History.ArchivePackage(package)
                End If
                Return changed

            Else ' new package... just insert it
                Return SaveNewlySubmittedPackage(package)
            End If

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Inserts the package and its XML; the package takes the new id.
    ''' </summary>
    Public Function SaveNewlySubmittedPackage(ByVal package As IRequestPackage) As Boolean
        ' No validation happens here, so a direct caller must supply SubmittingParty, Status and
        ' RequestingParty. The id is stored on the package before the XML insert, so the package
        ' keeps it even when that insert fails and False comes back.
        Dim id = InsertPackage(package)
        package.ePackageId = id
        Return SavePackageXML(id, package.OriginalXmlRequest)
    End Function

    Friend Function SaveXmlFileInformation(ByVal package As IRequestPackage) As Boolean
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@XMLRelativePath", DbType.String, package.XmlRelativePath))
        pars.Add(New Parameter("@XMLFileName", DbType.String, package.XmlFileName))
        pars.Add(New Parameter("@ePackageID", DbType.Int32, package.ePackageId))
        ' True only when a row with this package id exists to update.
        Return Update("UPDATE ePackage SET XMLRelativePath = @XMLRelativePath, XMLFileName = @XMLFileName WHERE ePackageID = @ePackageID", pars) > 0
    End Function

    ''' <summary>
    ''' Sets the status and the queue (Nothing for none) of a package, and the time it entered that queue.
    ''' </summary>
    Friend Sub ChangeStatusAndQueue(ByVal ePackageId As Integer, ByVal status As StatusType, ByVal queueId As Integer?)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@StatusID", DbType.Int32, status))
        pars.Add(New Parameter("@WorkflowTaskID", DbType.Int32, queueId))
        ' A queue id stamps the current time. With no queue, Nothing goes in for both
        ' WorkflowTaskID and QueueDateTime. The enum status is passed as its integer value.
        pars.Add(New Parameter("@QueueDateTime", DbType.DateTime, If(queueId.HasValue, CType(Date.Now, Date?), Nothing)))
        pars.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        ' The row count is discarded, so an unknown package id passes without notice.
        Update("UPDATE ePackage SET StatusID = @StatusID, WorkflowTaskID = @WorkflowTaskID, QueueDateTime = @QueueDateTime WHERE ePackageID = @ePackageID", pars)
    End Sub

    Friend Sub DeletePackage(ByVal ePackageId As Integer)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        Delete("DELETE FROM ePackage WHERE ePackageID = @ePackageID", pars)
    End Sub

    Friend Sub RecordReceiptPackage(ByVal receiptId As Integer, ByVal ePackageId As Integer)
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        pars.Add(New Parameter("@ReceiptID", DbType.Int32, receiptId))
        Update("UPDATE Receipts SET ePackageID = @ePackageID WHERE ReceiptID = @ReceiptID", pars)
    End Sub

    Friend Sub VoidReceipt(ByVal receiptId As Integer)
        Dim pars As New List(Of IDbDataParameter)
        ' Voiding only flags the receipt row; the row itself is kept.
        pars.Add(New Parameter("@Void", DbType.Boolean, True))
        pars.Add(New Parameter("@ReceiptID", DbType.Int32, receiptId))
        Update("UPDATE Receipts SET Void = @Void WHERE ReceiptID = @ReceiptID", pars)
    End Sub

    ''' <summary>
    ''' Insert a new eRecording package into the db (only call this for new packages)
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function InsertPackage(ByVal package As IRequestPackage) As Integer
        ' SELECT SCOPE_IDENTITY() in the same batch returns the identity generated by this INSERT,
        ' and that becomes the package's id.
        Return Insert(Of Integer)("INSERT INTO ePackage (eVendorID, StatusID, PackageNumber, SubmitterName, DateTimeReceived, XMLRelativePath, XMLFileName) VALUES (@eVendorID,@StatusID,@PackageNumber,@SubmitterName, @DateTimeReceived,@XMLRelativePath,@XMLFileName) SELECT SCOPE_IDENTITY()", getPackageParameters(package))
    End Function

    ''' <summary>
    ''' Make changes to an existing eRecording packages data
    ''' </summary>
    ''' <param name="package"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ChangePackage(ByVal package As IRequestPackage) As Boolean
        ' @ePackageID from the shared list selects the row. The result is True when at least one
        ' row changed.
        Return Update("UPDATE ePackage SET eVendorID = @eVendorID, StatusID = @StatusID, PackageNumber = @PackageNumber, SubmitterName = @SubmitterName, DateTimeReceived = @DateTimeReceived, XMLRelativePath = @XMLRelativePath, XMLFileName = @XMLFileName WHERE ePackageID = @ePackageID", getPackageParameters(package)) > 0
    End Function

    ''' <summary>
    ''' save or replace the full result xml in the db
    ''' </summary>
    ''' <param name="ePackageId"></param>
    ''' <param name="xml"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SavePackageXML(ByVal ePackageId As Integer, ByVal xml As String) As Boolean
        Dim id As Integer
        Dim pars As New List(Of IDbDataParameter)
        pars.Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
        pars.Add(New Parameter("@FullXML", DbType.String, xml))
        ' Each call adds a new ePackageXML row tied to the package. Success means a positive
        ' identity came back.
        id = Insert(Of Integer)("INSERT INTO ePackageXML (ePackageID, FullXML) VALUES (@ePackageID, @FullXML) SELECT SCOPE_IDENTITY()", pars)

        Return id > 0
    End Function

    Private Function ValidatePackage(ByVal package As IRequestPackage) As List(Of String)
        Dim errors As New List(Of String)
        ' Every missing part adds its own message, so the count equals the number of missing parts
        ' and is zero only when all five are present.
        If package.SubmittingParty Is Nothing Then errors.Add("Submitting Party is null")
        If package.RequestingParty Is Nothing Then errors.Add("Requesting Party is null")
        If package.ReceivingParty Is Nothing Then errors.Add("Receiving Party is null")
        If package.Status Is Nothing Then errors.Add("Status of Request is null")
        If package.Package Is Nothing Then errors.Add("Package is null")
        Return errors
    End Function

    Private Function getPackageParameters(ByVal package As IRequestPackage) As List(Of IDbDataParameter)
        Dim params As New List(Of IDbDataParameter)
        params.Add(New Parameter("@ePackageID", DbType.Int32, package.ePackageId))
        params.Add(New Parameter("@eVendorID", DbType.Int32, package.SubmittingParty.Id))
        ' StatusID stores Status.Description, the same value that SavePackage compares with
        ' StatusType.Accepted.
        params.Add(New Parameter("@StatusID", DbType.Int32, package.Status.Description))
        params.Add(New Parameter("@PackageNumber", DbType.String, package.PackageNumber))
        params.Add(New Parameter("@SubmitterName", DbType.String, package.RequestingParty.UnparsedName))
        ' A package without DateTimeOf is recorded as received now. Because ChangePackage also
        ' uses this list, updating such a package resets DateTimeReceived to the time of the
        ' update.
        params.Add(New Parameter("@DateTimeReceived", DbType.DateTime, If(package.DateTimeOf.HasValue, package.DateTimeOf.Value, Date.Now)))
        params.Add(New Parameter("@XMLRelativePath", DbType.String, package.XmlRelativePath))
        params.Add(New Parameter("@XMLFileName", DbType.String, package.XmlFileName))
        Return params
    End Function

End Class
End Namespace
