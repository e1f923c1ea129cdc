' Archives a package's original request XML as a file and moves archived files between status
' folders. The constructor fetches the XML from the repository if the package lacks it, then
' builds the storage location. That location is an options base path, a status folder, a
' year\month\day folder from the package's DateTimeOf, and a file name from the package number and
' submitter code. Store, Retrieve and Delete act on that single absolute path, while the shared
' Move works from a stored package record.
Imports ERecordingModule.Domain
Imports Utilities

Namespace Domain
Public Class PackageFileArchive
    Implements Utilities.Contracts.IFileHandler(Of String)

    Private _name As String = String.Empty
    Private _absolutePath As String = String.Empty
    Private _relativePath As String = String.Empty
    Private _originalXML As String = String.Empty

    Public ReadOnly Property FileName As String Implements Utilities.Contracts.IFileHandler(Of String).FileName
        Get
            Return Me._name
        End Get
    End Property

    Public ReadOnly Property AbsolutePath As String Implements Utilities.Contracts.IFileHandler(Of String).AbsolutePath
        Get
            Return Me._absolutePath
        End Get
    End Property

    Public ReadOnly Property RelativePath As String Implements Utilities.Contracts.IFileHandler(Of String).RelativePath
        Get
            Return Me._relativePath
        End Get
    End Property

    ''' <summary>
    ''' Returns the text "True" or "False" rather than a Boolean; "False" means either there was no
    ''' XML to write or the write threw, and the exception itself is discarded.
    ''' </summary>
    Public Function Store() As String Implements Utilities.Contracts.IFileHandler(Of String).Store

        Dim result As Boolean = True

        If Not String.IsNullOrEmpty(Me._originalXML) Then
            Try
                ' Writes the XML as UTF-8 without a byte-order mark, replacing any existing file
                ' at that path.
                IO.File.WriteAllBytes(Me._absolutePath, System.Text.Encoding.UTF8.GetBytes(Me._originalXML))
            Catch ex As Exception
                result = False
            End Try
        Else
            result = False
        End If

        Return result.ToString

    End Function

    Public Function Retrieve() As String Implements Utilities.Contracts.IFileHandler(Of String).Retrieve
        Dim result As String = String.Empty

        If IO.File.Exists(Me.AbsolutePath) Then
            Using fileStream As IO.FileStream = IO.File.Open(Me.AbsolutePath, IO.FileMode.Open, IO.FileAccess.Read),
                  reader As Xml.XmlReader = Xml.XmlReader.Create(fileStream)

                ' Parsing and re-serializing means the returned text is the element's formatted
                ' form, not the exact bytes on disk; a file that is not well-formed XML throws
                ' here.
                result = System.Xml.Linq.XElement.Load(reader).ToString()

            End Using

            If String.IsNullOrEmpty(result) Then
                Throw New System.IO.FileNotFoundException("The original xml file for the package could not be retrieved.")
            End If

            Return result
        Else
            Return String.Empty
        End If

    End Function

    Public Sub Delete()
        If IO.File.Exists(Me.AbsolutePath) Then
            IO.File.Delete(Me.AbsolutePath)
        End If
    End Sub

    Public Enum FileProcessType
        OverturnStatus = 0
        Delete = 1
    End Enum

#Region "Public Shared Functions"

    ''' <summary>
    ''' Only OverturnStatus on a package whose status is Rejected does anything: the file moves from
    ''' the Accepted tree to the same relative path under the Rejected tree. Delete, other statuses
    ''' and an absent source file all leave the disk untouched.
    ''' </summary>
    Public Shared Sub Move(package As ePackage, processType As PackageFileArchive.FileProcessType)

        If package Is Nothing OrElse package.ePackageID <= 0 Then
            Throw New System.NullReferenceException("Package must have a value to Archive original Xml.")
        End If

        If processType = FileProcessType.OverturnStatus Then

            If package.StatusID = TypeDefinition.StatusType.Rejected Then

                Dim fileName As String,
                    resourcePath As String,
                    rejectedResourcePath As String,
                    relativePath As String,
                    targetPath As String

                fileName = package.XMLFileName
                resourcePath = PackageFileArchive.CreateResourcePath(TypeDefinition.StatusType.Accepted)
                rejectedResourcePath = PackageFileArchive.CreateResourcePath(TypeDefinition.StatusType.Rejected)
                targetPath = PackageFileArchive.CombinePathsToAbsolutePath(resourcePath, package.XMLRelativePath, fileName)
                relativePath = rejectedResourcePath & "\" & package.XMLRelativePath

                If IO.File.Exists(targetPath) Then

                    If Not IO.Directory.Exists(relativePath) Then
                        IO.Directory.CreateDirectory(relativePath)
                    End If

                    ' File.Move throws if a file with that name already exists in the Rejected
                    ' folder.
                    IO.File.Move(targetPath, relativePath & "\" & fileName)

                End If

            End If

        End If

    End Sub

#End Region

#Region "Private Shared Functions"

    Private Shared Function CreateResourcePath(statusType As TypeDefinition.StatusType) As String

        ' The base folder comes from the options store; for a base of R and Accepted the result is
        ' R\eRecording\Accepted. Statuses other than Accepted, Rejected and Received throw.
        Dim resourcePath As String = Repository.Options.GetValueFromOptions(Of String)(Keys.BrateNoResourcePath)
        Dim statusFolder As String = String.Empty

        Select Case statusType
            Case TypeDefinition.StatusType.Accepted
                statusFolder = "\eRecording\Accepted"
            Case TypeDefinition.StatusType.Rejected
                statusFolder = "\eRecording\Rejected"
            Case TypeDefinition.StatusType.Received
                statusFolder = "\eRecording\Received"
            Case Else
                Throw New InvalidOperationException($"The status type of {statusType.ToString} does not have a defined file path for storage.")
        End Select

        Return $"{resourcePath}{statusFolder}"

    End Function

    Private Shared Function CheckForAndCreateRelativePath(package As IRequestPackage, resourcePath As String) As String

        ' A package without DateTimeOf is filed under the current date, so building an archive for
        ' it on another day yields a different path, and Retrieve would not find the earlier file.
        Dim dateTimeOf As Date = Now

        If package.DateTimeOf.HasValue Then
            dateTimeOf = package.DateTimeOf.Value
        End If

        ' MMM gives the abbreviated month name in the current culture, so the 7th of March becomes
        ' <year>\Mar\07 in an English culture; CreateDirectory builds every missing level of the
        ' tree at once.
        Dim yearPath As String = dateTimeOf.ToString("yyyy"),
            monthPath As String = dateTimeOf.ToString("MMM"),
            dayPath As String = dateTimeOf.ToString("dd"),
            yearSlashMonth As String = resourcePath & "\" & yearPath,
            fullMonthPath As String = yearSlashMonth & "\" & monthPath,
            fullDayPath As String = fullMonthPath & "\" & dayPath

        If Not IO.Directory.Exists(fullDayPath) Then
            IO.Directory.CreateDirectory(fullDayPath)
        End If

        Return $"{yearPath}\{monthPath}\{dayPath}"

    End Function

    Private Shared Function CreateFileName(package As IRequestPackage) As String

        ' For package number P100 and submitter code ABC the name is P100_ABC.xml.
        Return $"{package.PackageNumber}_{package.SubmittingParty.Code}.xml"

    End Function

    Private Shared Function CombinePathsToAbsolutePath(resourcePath As String, relativePath As String, fileName As String)

        Return $"{resourcePath}\{relativePath}\{fileName}"

    End Function

#End Region

    Public Sub New(package As IRequestPackage)

        If package Is Nothing OrElse package.ePackageId <= 0 Then
            Throw New System.NullReferenceException("Package must have a value to Archive original Xml.")
        End If

        If package.Status Is Nothing Then
            Throw New System.NullReferenceException("The status of this package is not correct for file retrieval.")
        End If

        ' Fills the package's own OriginalXmlRequest from the repository when it is empty, so the
        ' caller's object changes as a side effect.
        If String.IsNullOrEmpty(package.OriginalXmlRequest) Then
            package.OriginalXmlRequest = Repository.PackageXML.GetXmlForPackage(package)
        End If

        ' Building the relative path creates the day folder on disk even if Store is never called.
        Dim fileName As String = PackageFileArchive.CreateFileName(package),
            resourcePath As String = PackageFileArchive.CreateResourcePath(package.Status.Description),
            relativePath As String = PackageFileArchive.CheckForAndCreateRelativePath(package, resourcePath),
            absolutePath = PackageFileArchive.CombinePathsToAbsolutePath(resourcePath, relativePath, fileName)

        Me._name = fileName
        Me._relativePath = relativePath
        Me._absolutePath = absolutePath
        Me._originalXML = package.OriginalXmlRequest

    End Sub

End Class
End Namespace
