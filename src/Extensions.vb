' Extension helpers shared across the module: three-way tests on nullable Booleans, an integer
' check on strings, conversions from XML attributes and data entities into domain objects, and
' copies of action lists. They also compute an MD5 hex hash of text, parse an XML string into its
' root element, and look up a package's documents and the images whose instrument code matches a
' document. The converters return an empty new object rather than Nothing when given Nothing.
Imports ERecordingModule.TypeDefinition
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports Utilities.Workflow
Imports Utilities.Contracts

Public Module Extensions

#Region "Public Methods"

    <System.Runtime.CompilerServices.Extension> _
    Public Function HasTrueValue(ByVal nullableBool As Boolean?) As Boolean
        ' Returns True only when a value is present and it is True; Nothing gives False.
        If nullableBool.HasValue AndAlso nullableBool = True Then
            Return True
        End If
        Return False
    End Function
    <System.Runtime.CompilerServices.Extension> _
    Public Function HasFalseValue(ByVal nullableBool As Boolean?) As Boolean
        ' Returns True only for a stored False; Nothing gives False, unlike HasFalseOrNullValue.
        If nullableBool.HasValue AndAlso nullableBool = False Then
            Return True
        End If
        Return False
    End Function
    <System.Runtime.CompilerServices.Extension> _
    Public Function HasFalseOrNullValue(ByVal nullableBool As Boolean?) As Boolean
        ' Here Nothing counts as False: Nothing and False give True, and only True gives False.
        If Not nullableBool.HasValue OrElse nullableBool = False Then
            Return True
        End If
        Return False
    End Function
    <System.Runtime.CompilerServices.Extension> _
    Public Function IsInteger(ByVal value As String) As Boolean
        ' Null or empty returns False without parsing. Otherwise TryParse decides: "42" gives
        ' True, while "4.2" or "99999999999" (beyond the Integer range) give False.
        If String.IsNullOrEmpty(value) Then
            Return False
        Else
            Dim tempValue As Integer = 0
            Return Integer.TryParse(value, tempValue)
        End If
    End Function

    ''' <summary>the method converts XElement to Domain Location</summary>
    ''' <param name="element">The XElement object</param>
    ''' <returns>Domain.Location</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension> _
    Public Function ConvertToLocation(element As XElement) As Domain.Location
        ' Each property takes the underscore-prefixed attribute of the same name from this element
        ' only. An absent attribute leaves that property Nothing, and child elements are not read.
        Dim location As New Domain.Location
        location.City = element.@_City
        location.State = element.@_State
        location.County = element.@_County
        location.Country = element.@_Country

        ' ZipCode is filled from the _PostalCode attribute, not from an attribute named after the
        ' property.
        location.ZipCode = element.@_PostalCode
        location.StreetAddress = element.@_StreetAddress
        location.StreetAddress2 = element.@_StreetAddress2
        Return location
    End Function

    ''' <summary>Converts an eVendors object to IVendor</summary>
    ''' <param name="value">The eVendors object</param>
    ''' <returns>Domain.Vendor</returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Friend Function ToVendor(value As eVendors) As IVendor
        ' A Nothing entity yields a default Vendor instead of Nothing, so callers can use the
        ' result without a null check.
        If value IsNot Nothing Then
            Dim vendor As New Domain.Vendor
            vendor.Id = value.eVendorID
            vendor.Code = value.VendorCode
            vendor.CustomerId = value.CustomerID
            vendor.Name = value.VendorName
            vendor.Password = value.Password
            vendor.PaymentType = value.PaymentType
            vendor.Username = value.Username
            Return vendor
        End If
        Return New Domain.Vendor
    End Function

    ''' <summary>Converts a workflow task to a queue task</summary>
    ''' <param name="workflowTask">The workflow task</param>
    ''' <returns>Domain.QueueTask</returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension()> _
    Friend Function ToQueueTask(workflowTask As WorkflowTask) As Domain.QueueTask
        If workflowTask IsNot Nothing Then
            Dim task As New Domain.QueueTask
            task.Id = CInt(workflowTask.TaskID)
            task.Name = workflowTask.TaskName
            ' A missing ReportSort or Group becomes 0, so those two fields never fail the
            ' conversion for being absent.
            task.Priority = If(workflowTask.ReportSort IsNot Nothing, CInt(workflowTask.ReportSort), 0)
            task.Group = If(workflowTask.Group IsNot Nothing, CInt(workflowTask.Group), 0)
            task.TypeId = CInt(workflowTask.Type)
            Return task
        End If
        Return New Domain.QueueTask
    End Function

    <System.Runtime.CompilerServices.Extension> _
    Public Function CloneActions(ByVal actionItems As List(Of IActionItem)) As List(Of IActionItem)
        Dim clonedList As New List(Of IActionItem)
        ' Each item is copied field by field into a new Domain.ActionItem, whatever the source
        ' type, so changing a copy leaves the original untouched. A Nothing list throws when the
        ' loop starts.
        For Each item As IActionItem In actionItems
            clonedList.Add(New Domain.ActionItem With {.Id = item.Id, .IsActive = item.IsActive, .IsValidated = item.IsValidated, .Sort = item.Sort, .Title = item.Title, .Type = item.Type})
        Next
        Return clonedList
    End Function

    <System.Runtime.CompilerServices.Extension> _
    Public Function Hash(ByVal value As String) As String
        If String.IsNullOrEmpty(value) = False Then
            Dim builder As StringBuilder = New StringBuilder
            Dim dataProvider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
            ' Text is encoded with Encoding.Default, the system's ANSI code page, so the same
            ' string can hash differently on machines with different code pages. Each of the 16
            ' digest bytes becomes two lowercase hex digits, giving 32 characters.
            Dim data As Byte() = dataProvider.ComputeHash(System.Text.Encoding.Default.GetBytes(value))
            For Each bit As Byte In data
                builder.Append(bit.ToString("x2"))
            Next
            Return builder.ToString
        Else
            ' Null or empty input returns an empty string rather than the hash of empty text.
            Return String.Empty
        End If
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToXmlElements(ByVal xmlString As String) As IEnumerable(Of XElement)
        If String.IsNullOrEmpty(xmlString) Then
            ' Null or empty input is replaced by a placeholder document, so parsing still has a
            ' root element to return.
            xmlString = "<DUMMY_XML>This xml is from the Exstensions object because there was no initial XML</DUMMY_XML>"
        End If

        Using stream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(xmlString))
            Dim reader As XmlReader = XmlReader.Create(stream)
            Dim doc As XDocument = XDocument.Load(reader)
            reader.Close()

            ' Returns the root element. The document is fully loaded before this point, so
            ' closing the reader does not affect it. Malformed XML throws an XmlException.
            Return doc.Elements
        End Using
    End Function

    <Runtime.CompilerServices.Extension()> _
     Public Function FindDocuments(request As IRequestPackage) As IEnumerable(Of IERecordDocument)
        ' Returns the package's own document collection when present; otherwise it returns a new
        ' empty list, so callers can iterate without null checks.
        If request IsNot Nothing AndAlso request.Package IsNot Nothing Then
            If request.Package.Documents IsNot Nothing Then
                Return request.Package.Documents
            End If
        End If
        Return New List(Of IERecordDocument)
    End Function
    <Runtime.CompilerServices.Extension()> _
     Public Function FindRecordableFiles(request As IRequestPackage, documentIndex As Integer) As IEnumerable(Of IEmbeddedFile)
        If request IsNot Nothing AndAlso request.Package IsNot Nothing Then
            ' documentIndex must be a valid position in Documents, or Item throws; a package with
            ' no documents gives an empty list.
            If request.Package.Documents.Count > 0 Then
                Dim docInstrumentCode As String = request.Package.Documents.Item(documentIndex).Code
                ''Filter the request docInstrumentCode Image by its InstrumentCode
                Dim filteredImages As IEnumerable(Of IEmbeddedDocument) = From docImage As IEmbeddedDocument In request.Package.Documents.Item(documentIndex).EmbeddedFile.DocumentImages Where docImage.InstrumentCode = docInstrumentCode

                If filteredImages IsNot Nothing Then
                    Return CType(filteredImages, IEnumerable(Of IEmbeddedFile))
                End If
                Throw New Exception("This Package has no recordable images.")
            End If
        End If
        Return New List(Of IEmbeddedFile)
    End Function

#End Region

End Module
