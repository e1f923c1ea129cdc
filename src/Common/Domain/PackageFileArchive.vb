Imports ERecordingModule.Common.Interfaces
Imports ERecordingModule.Common.TypeDefinition
Imports ERecordingModule.DataAccess.Repository
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace Common.Domain
    ''' <summary>
    ''' Archives a package's original XML request under
    ''' resource_path\eRecording\&lt;status&gt;\yyyy\MMM\dd\&lt;PackageNumber&gt;_&lt;SubmittingParty
    ''' code&gt;.xml.
    ''' </summary>
    Public Class PackageFileArchive
        Implements Utilities.Contracts.IFileHandler(Of String)

        Public Enum FileProcessType
            OverturnStatus = 0
            Delete = 1
        End Enum

#Region " Fields "
        Private _name As String = String.Empty
        Private _absolutePath As String = String.Empty
        Private _relativePath As String = String.Empty
        Private _originalXML As String = String.Empty
#End Region

#Region " Properties "

        Public ReadOnly Property FileName As String Implements Utilities.Contracts.IFileHandler(Of String).FileName
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property AbsolutePath As String Implements Utilities.Contracts.IFileHandler(Of String).AbsolutePath
            Get
                Return _absolutePath
            End Get
        End Property

        Public ReadOnly Property RelativePath As String Implements Utilities.Contracts.IFileHandler(Of String).RelativePath
            Get
                Return _relativePath
            End Get
        End Property

#End Region

#Region " Public Methods "

        Public Function Store() As String Implements Utilities.Contracts.IFileHandler(Of String).Store
            ' The result is returned as the text "True" or "False". It is False when there is no
            ' XML or the write throws.
            Dim result = True

            If String.IsNullOrEmpty(_originalXML) = False Then
                Try
                    ' Overwrites any file already at this path.
                    File.WriteAllBytes(_absolutePath, Encoding.UTF8.GetBytes(_originalXML))
                Catch ex As Exception
                    result = False
                End Try
            Else
                result = False
            End If

            Return result.ToString
        End Function

        Public Function Retrieve() As String Implements Utilities.Contracts.IFileHandler(Of String).Retrieve
            Dim result = String.Empty

            If File.Exists(AbsolutePath) Then
                Using fileStream = File.Open(AbsolutePath, FileMode.Open, FileAccess.Read)
                    Using xmlReader = XmlReader.Create(fileStream)
                        ' The text is re-serialized through XElement, so it comes back indented
                        ' and without an XML declaration, not byte-for-byte as stored.
                        result = XElement.Load(xmlReader).ToString
                    End Using
                End Using
                If String.IsNullOrEmpty(result) Then Throw New FileNotFoundException("The original xml file for the package could not be retrieved.")

                Return result
            Else
                ' A missing file yields an empty string. Only a file that exists but reads back
                ' empty throws.
                Return String.Empty
            End If
        End Function

        Public Sub Delete() Implements Utilities.Contracts.IFileHandler(Of String).Delete
            'Delete the file.
            If File.Exists(AbsolutePath) Then File.Delete(AbsolutePath)
        End Sub

#Region " Constructors "

        ''' <summary>
        ''' The constructor has side effects. It fills package.OriginalXmlRequest when that is
        ''' empty, and it creates the dated folder even if Store is never called.
        ''' </summary>
        Public Sub New(ByVal package As IRequestPackage)
            'Ensure the package is correct or throw exception.
            If package Is Nothing OrElse package.ePackageId <= 0 Then Throw New NullReferenceException("Package must have a value to Archive original Xml.")
            'Ensure the status is not nothing or throw exception.
            If package.Status Is Nothing Then Throw New NullReferenceException("The status of this package is not correct for file retrieval.")

            'Get the original xml request from the database.
            If String.IsNullOrEmpty(package.OriginalXmlRequest) Then package.OriginalXmlRequest = PackageXML.GetXmlForPackage(package)

            'Get the filename and xml request string.
            Dim fileName = CreateFileName(package)

            'Get the resource directory from options table.
            Dim resourcePath = CreateResourcePath(package.Status.Description)

            'Get the relative path.
            Dim relativePath = CheckForAndCreateRelativePath(package, resourcePath)

            'Create the absolute path.
            Dim absolutePath = CombinePathsToAbsolutePath(resourcePath, relativePath, fileName)

            'Set the private variables for Relative, Absolute paths, filname and original xml request.
            _name = fileName
            _relativePath = relativePath
            _absolutePath = absolutePath
            _originalXML = package.OriginalXmlRequest
        End Sub

#End Region

#Region " Shared "

        ''' <summary>
        ''' Only OverturnStatus does anything. The package must already be Rejected, and its file is
        ''' expected in the Accepted tree at the same relative path.
        ''' </summary>
        Public Shared Sub Move(ByVal package As ePackage, ByVal processType As FileProcessType)
            'Ensure the package is correct or throw exception.
            If package Is Nothing OrElse package.ePackageID <= 0 Then Throw New NullReferenceException("Package must have a value to Archive original Xml.")

            If processType = FileProcessType.OverturnStatus Then
                If package.StatusID = StatusType.Rejected Then
                    'Get the filename and xml request string.
                    Dim fileName = package.XMLFileName

                    'Get the resource directories from options table.
                    Dim resourcePath = CreateResourcePath(StatusType.Accepted)
                    Dim rejectedResourcePath = CreateResourcePath(StatusType.Rejected)

                    'Create the absolute path.
                    Dim absolutePath = CombinePathsToAbsolutePath(resourcePath, package.XMLRelativePath, fileName)

                    'Create new path for move.
                    Dim newPath = rejectedResourcePath & "\" & package.XMLRelativePath

                    ' A missing source file is ignored silently. File.Move throws if the target
                    ' file already exists.
                    If File.Exists(absolutePath) Then
                        'Check if directory is there.
                        If Directory.Exists(newPath) = False Then Directory.CreateDirectory(newPath)

                        'Move the file to the new path.
                        File.Move(absolutePath, newPath & "\" & fileName)
                    End If
                End If
            End If
        End Sub

#End Region

#Region " Private "

        ''' <summary>
        ''' Only Accepted, Rejected and Received have folders; any other status throws. The status
        ''' folder begins with "\", so resource_path is joined without adding a separator.
        ''' </summary>
        Private Shared Function CreateResourcePath(ByVal statusType As StatusType) As String
            'Get the resource directory from options table.
            Dim resourcePath = ERecordingModule.DataAccess.Repository.Options.GetValueFromOptions(Of String)(Keys.BrateNoResourcePath)
            'Set the default empty directory to start.
            Dim statusFolder = String.Empty
            'Create the status folder based on status.
            Select Case statusType
                Case statusType.Accepted
                    statusFolder = "\eRecording\Accepted"
                Case statusType.Rejected
                    statusFolder = "\eRecording\Rejected"
                Case statusType.Received
                    statusFolder = "\eRecording\Received"
                Case Else
                    Throw New InvalidOperationException($"The status type of {statusType.ToString} does not have a defined file path for storage.")
            End Select
            'Return the combined resource path with the status type folder.
            Return String.Format("{0}{1}", resourcePath, statusFolder)
        End Function

        Private Shared Function CheckForAndCreateRelativePath(ByVal package As IRequestPackage, ByVal resourcePath As String) As String
            Dim relativePath As String

            'Set current datetime or use package datetime if it exists.
            Dim dateTimeOf = Now
            ' Uses the package's own date when it has one, so a re-created archive lands in the
            ' same folder. Now is used only as a fallback.
            If package.DateTimeOf.HasValue Then dateTimeOf = package.DateTimeOf.Value

            'Get the current date and create year/month/day
            Dim year = dateTimeOf.ToString("yyyy")
            ' The month folder uses the current culture's abbreviated month name. A different
            ' culture would produce a different folder name for the same date.
            Dim month = dateTimeOf.ToString("MMM")
            Dim day = dateTimeOf.ToString("dd")

            'Setup checking index.
            Dim yearPath = resourcePath & "\" & year
            Dim monthPath = yearPath & "\" & month
            Dim dayPath = monthPath & "\" & day
            ' CreateDirectory also creates the missing year and month levels, so only the day path
            ' needs checking.
            If Directory.Exists(dayPath) = False Then
                Directory.CreateDirectory(dayPath)
            End If

            relativePath = String.Format("{0}\{1}\{2}", year, month, day)

            'Return The relative path.
            Return relativePath
        End Function

        Private Shared Function CreateFileName(ByVal package As IRequestPackage) As String
            ' Accessing SubmittingParty.Code throws NullReferenceException when SubmittingParty is
            ' Nothing.
            Return String.Format("{0}_{1}.xml", package.PackageNumber, package.SubmittingParty.Code)
        End Function

        Private Shared Function CombinePathsToAbsolutePath(ByVal resourcePath As String, ByVal relativePath As String, ByVal fileName As String)
            Return String.Format("{0}\{1}\{2}", resourcePath, relativePath, fileName)
        End Function

#End Region

#End Region

    End Class
End Namespace
