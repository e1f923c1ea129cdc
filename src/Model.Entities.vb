Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization

' The model's entity classes beside ActionItem (Model.Context.vb), in its style. Each maps the
' entity type of the same name in DataAccess\EntityDataModel\brateno_eRecordingEntities.csdl.
<Assembly: EdmSchemaAttribute()>

#Region "Entities"
''' <summary>
''' ePackage is the row that the other ePackage entities point back to through their own ePackageID
''' field. No navigation property links them as objects here, so related rows are found by matching
''' that integer. DataContract with IsReference set makes the WCF serializer write each instance
''' once and refer to it by id after that. Shared or circular references in a graph therefore
''' survive a round trip. Serializable also keeps the type usable with the binary formatter.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackage")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackage
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Only the key setter compares before reporting. Entity Framework refuses to let the key of a
    ''' tracked, already persisted object change, and it raises that error from
    ''' ReportPropertyChanging. Assigning the value the object already holds must therefore skip the
    ''' call. Example: with ePackageID 42, setting 42 does nothing at all. Setting 43 on a newly
    ''' added object reports changing, stores 43 and reports changed.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            If Me._ePackageID <> value Then
                Me.ReportPropertyChanging("ePackageID")
                ' For an Integer, SetValidValue returns the value as given. The call keeps the
                ' same changing, assign, changed shape as the string setters, where the second
                ' argument carries the null rule.
                Me._ePackageID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ePackageID")
            End If
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' Same name and type as the eVendors key, but no check here that the number exists there.
    ''' Non-key setters report without comparing first. Assigning the current value again still
    ''' tells the change tracker that this member changed.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property eVendorID() As Integer
        Get
            Return Me._eVendorID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("eVendorID")
            Me._eVendorID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("eVendorID")
        End Set
    End Property
    Private _eVendorID As Integer

    ''' <summary>
    ''' Same name and type as the ePackageStatus key. Being a non-nullable Integer, a new package
    ''' holds 0 until it is assigned. Nothing in this class checks that the number names a real
    ''' status row.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StatusID() As Integer
        Get
            Return Me._StatusID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("StatusID")
            Me._StatusID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("StatusID")
        End Set
    End Property
    Private _StatusID As Integer

    ''' <summary>
    ''' The second argument True lets Nothing through. With False, SetValidValue throws on Nothing,
    ''' which is how a required string would be enforced; every string in this file passes True,
    ''' matching IsNullable in its attribute.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PackageNumber() As String
        Get
            Return Me._PackageNumber
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("PackageNumber")
            Me._PackageNumber = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("PackageNumber")
        End Set
    End Property
    Private _PackageNumber As String

    ''' <summary>
    ''' Plain nullable text with no length or format check on assignment. Any limit comes from the
    ''' store when the change is saved.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property SubmitterName() As String
        Get
            Return Me._SubmitterName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("SubmitterName")
            Me._SubmitterName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("SubmitterName")
        End Set
    End Property
    Private _SubmitterName As String

    ''' <summary>
    ''' A Nullable(Of Date) with HasValue False means no receipt time is held. Reading .Value in
    ''' that state throws InvalidOperationException, so test HasValue or use GetValueOrDefault
    ''' first.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property DateTimeReceived() As Nullable(Of Date)
        Get
            Return Me._DateTimeReceived
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.ReportPropertyChanging("DateTimeReceived")
            Me._DateTimeReceived = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DateTimeReceived")
        End Set
    End Property
    Private _DateTimeReceived As Nullable(Of Date)

    ''' <summary>
    ''' The folder part and the file name are separate nullable strings, and nothing in this class
    ''' combines them. Either one can be Nothing while the other is set.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property XMLRelativePath() As String
        Get
            Return Me._XMLRelativePath
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("XMLRelativePath")
            Me._XMLRelativePath = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("XMLRelativePath")
        End Set
    End Property
    Private _XMLRelativePath As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property XMLFileName() As String
        Get
            Return Me._XMLFileName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("XMLFileName")
            Me._XMLFileName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("XMLFileName")
        End Set
    End Property
    Private _XMLFileName As String

    ''' <summary>
    ''' Nullable here while the WorkflowTask key TaskID is not, so a package may carry no task
    ''' number at all. A lookup must handle HasValue False before it compares against TaskID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property WorkflowTaskID() As Nullable(Of Integer)
        Get
            Return Me._WorkflowTaskID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("WorkflowTaskID")
            Me._WorkflowTaskID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("WorkflowTaskID")
        End Set
    End Property
    Private _WorkflowTaskID As Nullable(Of Integer)

    ''' <summary>
    ''' Independent of DateTimeReceived. Both are nullable, so either can be set, cleared or left
    ''' empty without affecting the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property QueueDateTime() As Nullable(Of Date)
        Get
            Return Me._QueueDateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.ReportPropertyChanging("QueueDateTime")
            Me._QueueDateTime = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("QueueDateTime")
        End Set
    End Property
    Private _QueueDateTime As Nullable(Of Date)

#End Region

End Class

''' <summary>
''' Each history row has its own surrogate ID key, so any number of rows may share one ePackageID.
''' Status, user, time and text columns can then build up a sequence of entries for one package.
''' Rows are independent entities, and nothing here orders them except the DateTime value.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageHistory")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageHistory
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Key setter with the equality guard, as in every class in this file. Re-assigning the stored
    ''' ID, e.g. 7 over 7, is a no-op and never reaches the key-change check.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' A plain copy of a status number, not a link object. Later edits to ePackage.StatusID leave
    ''' the numbers already written into history rows untouched.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StatusID() As Integer
        Get
            Return Me._StatusID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("StatusID")
            Me._StatusID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("StatusID")
        End Set
    End Property
    Private _StatusID As Integer

    ''' <summary>
    ''' Inside this class the name DateTime refers to this property, so the type is written with the
    ''' VB keyword Date, an alias of System.DateTime. Because it is not nullable, an unassigned row
    ''' holds Date.MinValue rather than Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DateTime() As Date
        Get
            Return Me._DateTime
        End Get
        Set(ByVal value As Date)
            Me.ReportPropertyChanging("DateTime")
            Me._DateTime = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DateTime")
        End Set
    End Property
    Private _DateTime As Date

    ''' <summary>
    ''' Required here, while UserWorkflowTask.UserID is nullable. A history row always has some user
    ''' number, which is 0 if it was never set.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("UserID")
            Me._UserID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("UserID")
        End Set
    End Property
    Private _UserID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Title")
            Me._Title = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Title")
        End Set
    End Property
    Private _Title As String

    ''' <summary>
    ''' Title and Details are both nullable free text. Neither is trimmed or checked on assignment.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Details() As String
        Get
            Return Me._Details
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Details")
            Me._Details = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Details")
        End Set
    End Property
    Private _Details As String

    ''' <summary>
    ''' Same name and nullable-string form as Checkout.Workstation. This class only stores the text.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Workstation() As String
        Get
            Return Me._Workstation
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Workstation")
            Me._Workstation = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Workstation")
        End Set
    End Property
    Private _Workstation As String

#End Region

End Class

''' <summary>
''' Links a package to a reason through eRejectionReasonID, which has the same name and type as the
''' eRejectionReason key, plus optional free text. A separate ID key lets one package hold several
''' rejection rows. The reason number is required, while the text and the index may be Nothing.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageRejections")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageRejections
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key. A new entity normally keeps 0 here until the value is given, and changing it
    ''' stays allowed while the object has not been saved.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' Required Integer, so a row made without assigning it holds 0. Nothing here verifies that 0
    ''' or any other number exists among eRejectionReason keys.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property eRejectionReasonID() As Integer
        Get
            Return Me._eRejectionReasonID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("eRejectionReasonID")
            Me._eRejectionReasonID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("eRejectionReasonID")
        End Set
    End Property
    Private _eRejectionReasonID As Integer

    ''' <summary>
    ''' Nullable, so a rejection can consist of a reason number alone. Text is stored exactly as
    ''' given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property eRejectionText() As String
        Get
            Return Me._eRejectionText
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("eRejectionText")
            Me._eRejectionText = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("eRejectionText")
        End Set
    End Property
    Private _eRejectionText As String

    ''' <summary>
    ''' Nothing is allowed, so a rejection row can exist without an index. Use HasValue before
    ''' arithmetic, because Nothing plus 1 in VB yields Nothing, not 1.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PRIADocIndex() As Nullable(Of Integer)
        Get
            Return Me._PRIADocIndex
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("PRIADocIndex")
            Me._PRIADocIndex = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("PRIADocIndex")
        End Set
    End Property
    Private _PRIADocIndex As Nullable(Of Integer)

#End Region

End Class

''' <summary>
''' A lookup entity pairing a status number with an optional description. Its key is assigned by
''' callers and is not generated in this class, and the same number is what ePackage.StatusID and
''' ePackageHistory.StatusID store.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageStatus")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageStatus
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' The equality guard means that re-saving a lookup row with its own StatusID leaves the key
    ''' untouched.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StatusID() As Integer
        Get
            Return Me._StatusID
        End Get
        Set(ByVal value As Integer)
            If Me._StatusID <> value Then
                Me.ReportPropertyChanging("StatusID")
                Me._StatusID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("StatusID")
            End If
        End Set
    End Property
    Private _StatusID As Integer

    ''' <summary>
    ''' May be Nothing, so display code that formats it should allow for a missing description.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Description")
            Me._Description = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Description")
        End Set
    End Property
    Private _Description As String

#End Region

End Class

''' <summary>
''' Holds the whole XML text for a package in its own entity, apart from the ePackage row. Loading a
''' package does not bring this text along, and the text can be read without the package. The row
''' points back only through the required ePackageID.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageXML")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageXML
    Inherits EntityObject

#Region "Primitive Properties"

    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' Kept as a String, so assigning it neither parses nor validates the XML. A malformed document
    ''' is stored as it is and fails only when some caller parses it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property FullXML() As String
        Get
            Return Me._FullXML
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("FullXML")
            Me._FullXML = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("FullXML")
        End Set
    End Property
    Private _FullXML As String

#End Region

End Class

''' <summary>
''' Instruments has the same key name and type that Document.InstrumentID and
''' FeeStructure.InstrumentID use. It mixes nullable flags with one required flag, HasLabelsDefined,
''' so callers must treat the two kinds differently.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Instruments")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Instruments
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter, as for every EntityKeyProperty in this file.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property InstrumentID() As Integer
        Get
            Return Me._InstrumentID
        End Get
        Set(ByVal value As Integer)
            If Me._InstrumentID <> value Then
                Me.ReportPropertyChanging("InstrumentID")
                Me._InstrumentID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("InstrumentID")
            End If
        End Set
    End Property
    Private _InstrumentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    ''' <summary>
    ''' Code and Name are separate nullable strings, and nothing here makes either one unique.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    ''' <summary>
    ''' A Nullable(Of Boolean) has three states, and Nothing is not the same as False. In a VB If
    ''' statement Nothing counts as not true, so If Active Then skips both False and Nothing;
    ''' compare with True or False explicitly to tell them apart.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Active() As Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Active")
        End Set
    End Property
    Private _Active As Nullable(Of Boolean)

    ''' <summary>
    ''' Same three-state rule as Active. Note that Document uses the similar name eRecorded for its
    ''' own flag.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property eRecord() As Nullable(Of Boolean)
        Get
            Return Me._eRecord
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            Me.ReportPropertyChanging("eRecord")
            Me._eRecord = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("eRecord")
        End Set
    End Property
    Private _eRecord As Nullable(Of Boolean)

    ''' <summary>
    ''' Required Boolean, unlike the two nullable flags above, so a new instrument starts as False
    ''' rather than unknown.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property HasLabelsDefined() As Boolean
        Get
            Return Me._HasLabelsDefined
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("HasLabelsDefined")
            Me._HasLabelsDefined = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("HasLabelsDefined")
        End Set
    End Property
    Private _HasLabelsDefined As Boolean

    ''' <summary>
    ''' Nullable here, while WorkflowSchemaTask.WorkflowSchemaID is required. An instrument may have
    ''' no schema number, but every schema-task row names one.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property WorkflowSchemaID() As Nullable(Of Integer)
        Get
            Return Me._WorkflowSchemaID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("WorkflowSchemaID")
            Me._WorkflowSchemaID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("WorkflowSchemaID")
        End Set
    End Property
    Private _WorkflowSchemaID As Nullable(Of Integer)

#End Region

End Class

''' <summary>
''' The vendor row that ePackage.eVendorID points to by number. CustomerID is required, while
''' PaymentType and the credential strings are optional.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="eVendors")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class eVendors
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key. Because ePackage.eVendorID copies this number, renumbering a vendor would leave
    ''' packages pointing at the old value.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property eVendorID() As Integer
        Get
            Return Me._eVendorID
        End Get
        Set(ByVal value As Integer)
            If Me._eVendorID <> value Then
                Me.ReportPropertyChanging("eVendorID")
                Me._eVendorID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("eVendorID")
            End If
        End Set
    End Property
    Private _eVendorID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property VendorName() As String
        Get
            Return Me._VendorName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("VendorName")
            Me._VendorName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("VendorName")
        End Set
    End Property
    Private _VendorName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property VendorCode() As String
        Get
            Return Me._VendorCode
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("VendorCode")
            Me._VendorCode = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("VendorCode")
        End Set
    End Property
    Private _VendorCode As String

    ''' <summary>
    ''' Required Integer, defaulting to 0 until set.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property CustomerID() As Integer
        Get
            Return Me._CustomerID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("CustomerID")
            Me._CustomerID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CustomerID")
        End Set
    End Property
    Private _CustomerID As Integer

    ''' <summary>
    ''' Nullable Integer here, but Transaction.PaymentType is a String. The two fields hold
    ''' different kinds of value and cannot be compared without converting one of them.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PaymentType() As Nullable(Of Integer)
        Get
            Return Me._PaymentType
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("PaymentType")
            Me._PaymentType = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("PaymentType")
        End Set
    End Property
    Private _PaymentType As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Password")
            Me._Password = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Password")
        End Set
    End Property
    Private _Password As String

    ''' <summary>
    ''' Username and Password are plain nullable strings. The setters store them exactly as given,
    ''' with no transformation.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Username")
            Me._Username = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Username")
        End Set
    End Property
    Private _Username As String

#End Region

End Class

''' <summary>
''' Records that something identified by the ItemID and ItemType pair is held by a user until
''' Expiration. Neither number points to a particular entity here, so the meaning of ItemID depends
''' on ItemType. The CheckedOut flag and the expiry are separate fields, and nothing here keeps them
''' consistent.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Checkout")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Checkout
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter. Other fields have no guard, so every assignment to them is reported.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property CheckoutID() As Integer
        Get
            Return Me._CheckoutID
        End Get
        Set(ByVal value As Integer)
            If Me._CheckoutID <> value Then
                Me.ReportPropertyChanging("CheckoutID")
                Me._CheckoutID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("CheckoutID")
            End If
        End Set
    End Property
    Private _CheckoutID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ItemID() As Integer
        Get
            Return Me._ItemID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ItemID")
            Me._ItemID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ItemID")
        End Set
    End Property
    Private _ItemID As Integer

    ''' <summary>
    ''' Together with ItemID, this picks the checked-out object. Two rows can name the same pair,
    ''' because the key is CheckoutID alone.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ItemType() As Integer
        Get
            Return Me._ItemType
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ItemType")
            Me._ItemType = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ItemType")
        End Set
    End Property
    Private _ItemType As Integer

    ''' <summary>
    ''' Required Date, so an unset row holds Date.MinValue, which is earlier than any real time. A
    ''' comparison against the current time treats such a row as already expired.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Expiration() As Date
        Get
            Return Me._Expiration
        End Get
        Set(ByVal value As Date)
            Me.ReportPropertyChanging("Expiration")
            Me._Expiration = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Expiration")
        End Set
    End Property
    Private _Expiration As Date

    ''' <summary>
    ''' Default False. Clearing it does not change Expiration, and setting it does not extend
    ''' Expiration.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property CheckedOut() As Boolean
        Get
            Return Me._CheckedOut
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("CheckedOut")
            Me._CheckedOut = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CheckedOut")
        End Set
    End Property
    Private _CheckedOut As Boolean

    ''' <summary>
    ''' Spelled UserId, unlike UserID elsewhere. The string handed to ReportPropertyChanging must
    ''' match this property's name exactly, or change tracking will not find the member. Renaming
    ''' the property means changing both strings.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property UserId() As Integer
        Get
            Return Me._UserId
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("UserId")
            Me._UserId = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("UserId")
        End Set
    End Property
    Private _UserId As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Workstation() As String
        Get
            Return Me._Workstation
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Workstation")
            Me._Workstation = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Workstation")
        End Set
    End Property
    Private _Workstation As String

    ''' <summary>
    ''' Nullable text stored as given, alongside Workstation, for each checkout row.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ApplicationId() As String
        Get
            Return Me._ApplicationId
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ApplicationId")
            Me._ApplicationId = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("ApplicationId")
        End Set
    End Property
    Private _ApplicationId As String

#End Region

End Class

''' <summary>
''' A user row. UserName and FullName are optional, while CashDrawerID is required. Several other
''' entities store this key's number, including ePackageHistory.UserID, Checkout.UserId and
''' UserWorkflowTask.UserID.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="User")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class User
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key. Assigning the same UserID again never triggers the key-change check.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            If Me._UserID <> value Then
                Me.ReportPropertyChanging("UserID")
                Me._UserID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("UserID")
            End If
        End Set
    End Property
    Private _UserID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("UserName")
            Me._UserName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property FullName() As String
        Get
            Return Me._FullName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("FullName")
            Me._FullName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("FullName")
        End Set
    End Property
    Private _FullName As String

    ''' <summary>
    ''' Required Integer defaulting to 0. The class does not state whether 0 means no drawer.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property CashDrawerID() As Integer
        Get
            Return Me._CashDrawerID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("CashDrawerID")
            Me._CashDrawerID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CashDrawerID")
        End Set
    End Property
    Private _CashDrawerID As Integer

#End Region

End Class

''' <summary>
''' Ties a Document, by the same name and type as its key, to book, page and volume text. All three
''' are Strings, so values such as 00012 keep their leading zeros and letters are accepted.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="DocInstrument")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class DocInstrument
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key, separate from DocumentID, so one document can have several rows here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocInstrumentID() As Integer
        Get
            Return Me._DocInstrumentID
        End Get
        Set(ByVal value As Integer)
            If Me._DocInstrumentID <> value Then
                Me.ReportPropertyChanging("DocInstrumentID")
                Me._DocInstrumentID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("DocInstrumentID")
            End If
        End Set
    End Property
    Private _DocInstrumentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentID() As Integer
        Get
            Return Me._DocumentID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentID")
            Me._DocumentID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentID")
        End Set
    End Property
    Private _DocumentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Book() As String
        Get
            Return Me._Book
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Book")
            Me._Book = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Book")
        End Set
    End Property
    Private _Book As String

    ''' <summary>
    ''' Text rather than a number. Sorting by it is alphabetical, so 10 comes before 9.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Page() As String
        Get
            Return Me._Page
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Page")
            Me._Page = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Page")
        End Set
    End Property
    Private _Page As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property VolCert() As String
        Get
            Return Me._VolCert
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("VolCert")
            Me._VolCert = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("VolCert")
        End Set
    End Property
    Private _VolCert As String

#End Region

End Class

''' <summary>
''' The recorded document. It holds an instrument number, optional money amounts, creator details, a
''' receipt reference by both number and ID, and a recorded date. DocInstrument, Transaction and
''' Image refer to it through DocumentID, while ePackageDocument uses DocID.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Document")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Document
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentID() As Integer
        Get
            Return Me._DocumentID
        End Get
        Set(ByVal value As Integer)
            If Me._DocumentID <> value Then
                Me.ReportPropertyChanging("DocumentID")
                Me._DocumentID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("DocumentID")
            End If
        End Set
    End Property
    Private _DocumentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Number() As String
        Get
            Return Me._Number
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Number")
            Me._Number = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Number")
        End Set
    End Property
    Private _Number As String

    ''' <summary>
    ''' Required, and matching the Instruments key by name and type. It defaults to 0 until
    ''' assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property InstrumentID() As Integer
        Get
            Return Me._InstrumentID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("InstrumentID")
            Me._InstrumentID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("InstrumentID")
        End Set
    End Property
    Private _InstrumentID As Integer

    ''' <summary>
    ''' Decimal keeps exact cents. For example, 0.10 plus 0.20 gives exactly 0.30, where Double
    ''' would not. Nullable, so a document may have no consideration; that is different from a
    ''' consideration of 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Consideration() As Nullable(Of Decimal)
        Get
            Return Me._Consideration
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me.ReportPropertyChanging("Consideration")
            Me._Consideration = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Consideration")
        End Set
    End Property
    Private _Consideration As Nullable(Of Decimal)

    ''' <summary>
    ''' Same nullable Decimal rule as Consideration. Adding the two in VB yields Nothing if either
    ''' one is Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property MortgageAmount() As Nullable(Of Decimal)
        Get
            Return Me._MortgageAmount
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me.ReportPropertyChanging("MortgageAmount")
            Me._MortgageAmount = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("MortgageAmount")
        End Set
    End Property
    Private _MortgageAmount As Nullable(Of Decimal)

    ''' <summary>
    ''' CreatedByName and CreatorID are stored independently, and setting one does not fill in the
    ''' other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property CreatedByName() As String
        Get
            Return Me._CreatedByName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("CreatedByName")
            Me._CreatedByName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("CreatedByName")
        End Set
    End Property
    Private _CreatedByName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property CreatorID() As Nullable(Of Integer)
        Get
            Return Me._CreatorID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("CreatorID")
            Me._CreatorID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CreatorID")
        End Set
    End Property
    Private _CreatorID As Nullable(Of Integer)

    ''' <summary>
    ''' Three-state flag. In a VB If test Nothing acts as not true, the same as for
    ''' Instruments.eRecord.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property eRecorded() As Nullable(Of Boolean)
        Get
            Return Me._eRecorded
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            Me.ReportPropertyChanging("eRecorded")
            Me._eRecorded = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("eRecorded")
        End Set
    End Property
    Private _eRecorded As Nullable(Of Boolean)

    ''' <summary>
    ''' Nullable page count. Image rows carry their own required PageNumber, and nothing here checks
    ''' that the two agree.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Pages() As Nullable(Of Integer)
        Get
            Return Me._Pages
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("Pages")
            Me._Pages = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Pages")
        End Set
    End Property
    Private _Pages As Nullable(Of Integer)

    ''' <summary>
    ''' The receipt number is copied onto the document as text, next to the required ReceiptID
    ''' below. Receipt has both fields too, so the two copies can differ if only one side is edited.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ReceiptNumber() As String
        Get
            Return Me._ReceiptNumber
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ReceiptNumber")
            Me._ReceiptNumber = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("ReceiptNumber")
        End Set
    End Property
    Private _ReceiptNumber As String

    ''' <summary>
    ''' Required Integer, so a document that was never tied to a receipt holds 0 here rather than
    ''' Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ReceiptID() As Integer
        Get
            Return Me._ReceiptID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ReceiptID")
            Me._ReceiptID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ReceiptID")
        End Set
    End Property
    Private _ReceiptID As Integer

    ''' <summary>
    ''' Nullable, so an unrecorded document has no date instead of Date.MinValue.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property RecordedDate() As Nullable(Of Date)
        Get
            Return Me._RecordedDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.ReportPropertyChanging("RecordedDate")
            Me._RecordedDate = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("RecordedDate")
        End Set
    End Property
    Private _RecordedDate As Nullable(Of Date)

#End Region

End Class

''' <summary>
''' A named fee item. Transaction.FeeItemID and FeeStructure.FeeItemID store this key, though both
''' of those are nullable.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeItem")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class FeeItem
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property FeeItemID() As Integer
        Get
            Return Me._FeeItemID
        End Get
        Set(ByVal value As Integer)
            If Me._FeeItemID <> value Then
                Me.ReportPropertyChanging("FeeItemID")
                Me._FeeItemID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("FeeItemID")
            End If
        End Set
    End Property
    Private _FeeItemID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

#End Region

End Class

''' <summary>
''' A money line against a Document, optionally tied to a FeeItem, with a payment-type string and a
''' Void flag. Voiding only sets the flag and leaves the row and its Amount in place. Any sum over
''' Amount includes voided rows unless it filters on Void.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Transaction")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Transaction
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TransactionID() As Integer
        Get
            Return Me._TransactionID
        End Get
        Set(ByVal value As Integer)
            If Me._TransactionID <> value Then
                Me.ReportPropertyChanging("TransactionID")
                Me._TransactionID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("TransactionID")
            End If
        End Set
    End Property
    Private _TransactionID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentID() As Integer
        Get
            Return Me._DocumentID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentID")
            Me._DocumentID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentID")
        End Set
    End Property
    Private _DocumentID As Integer

    ''' <summary>
    ''' Nullable, so a transaction can have no fee item. Joins on FeeItemID must allow for HasValue
    ''' False.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property FeeItemID() As Nullable(Of Integer)
        Get
            Return Me._FeeItemID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("FeeItemID")
            Me._FeeItemID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("FeeItemID")
        End Set
    End Property
    Private _FeeItemID As Nullable(Of Integer)

    ''' <summary>
    ''' A required Decimal. Example: a sum of 12.50 and 7.25 is exactly 19.75, with no
    ''' floating-point rounding.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Amount() As Decimal
        Get
            Return Me._Amount
        End Get
        Set(ByVal value As Decimal)
            Me.ReportPropertyChanging("Amount")
            Me._Amount = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Amount")
        End Set
    End Property
    Private _Amount As Decimal

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PaymentType() As String
        Get
            Return Me._PaymentType
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("PaymentType")
            Me._PaymentType = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("PaymentType")
        End Set
    End Property
    Private _PaymentType As String

    ''' <summary>
    ''' Default False. Setting True only flags the row; Amount and the row itself remain.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Void() As Boolean
        Get
            Return Me._Void
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("Void")
            Me._Void = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Void")
        End Set
    End Property
    Private _Void As Boolean

#End Region

End Class

''' <summary>
''' A page image of a Document, located by RelativePath and FileName. Inside ePackageImage, the name
''' Image refers to that class's byte-array property rather than to this type.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Image")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Image
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ImageID() As Integer
        Get
            Return Me._ImageID
        End Get
        Set(ByVal value As Integer)
            If Me._ImageID <> value Then
                Me.ReportPropertyChanging("ImageID")
                Me._ImageID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ImageID")
            End If
        End Set
    End Property
    Private _ImageID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentID() As Integer
        Get
            Return Me._DocumentID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentID")
            Me._DocumentID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentID")
        End Set
    End Property
    Private _DocumentID As Integer

    ''' <summary>
    ''' RelativePath and FileName are separate nullable strings. Nothing here joins them into a full
    ''' path or checks that the file exists.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property RelativePath() As String
        Get
            Return Me._RelativePath
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("RelativePath")
            Me._RelativePath = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("RelativePath")
        End Set
    End Property
    Private _RelativePath As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property FileName() As String
        Get
            Return Me._FileName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("FileName")
            Me._FileName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("FileName")
        End Set
    End Property
    Private _FileName As String

    ''' <summary>
    ''' Required, so an unset page is 0. The class does not prevent two images of one document from
    ''' sharing a page number.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property PageNumber() As Integer
        Get
            Return Me._PageNumber
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("PageNumber")
            Me._PageNumber = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("PageNumber")
        End Set
    End Property
    Private _PageNumber As Integer

#End Region

End Class

''' <summary>
''' Puts a Document into a package. DocID holds the document number here, not a field named
''' DocumentID, and DocumentSequence gives the document's place in the package. The key is a
''' separate ID, so nothing in this class stops two rows from sharing the same ePackageID and
''' DocumentSequence.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageDocument")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageDocument
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocID() As Integer
        Get
            Return Me._DocID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocID")
            Me._DocID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocID")
        End Set
    End Property
    Private _DocID As Integer

    ''' <summary>
    ''' A required Integer position within the package. Ordering by it with LINQ OrderBy is stable,
    ''' so rows with equal sequence numbers keep their input order.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentSequence() As Integer
        Get
            Return Me._DocumentSequence
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentSequence")
            Me._DocumentSequence = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentSequence")
        End Set
    End Property
    Private _DocumentSequence As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

#End Region

End Class

''' <summary>
''' A lookup of rejection reasons with optional Active and SortOrder values. ePackageRejections
''' stores this key in eRejectionReasonID.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="eRejectionReason")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class eRejectionReason
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property eRejectionReasonID() As Integer
        Get
            Return Me._eRejectionReasonID
        End Get
        Set(ByVal value As Integer)
            If Me._eRejectionReasonID <> value Then
                Me.ReportPropertyChanging("eRejectionReasonID")
                Me._eRejectionReasonID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("eRejectionReasonID")
            End If
        End Set
    End Property
    Private _eRejectionReasonID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Reason() As String
        Get
            Return Me._Reason
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Reason")
            Me._Reason = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Reason")
        End Set
    End Property
    Private _Reason As String

    ''' <summary>
    ''' Three-state flag, where Nothing is distinct from False. Filtering with Where(Function(r)
    ''' r.Active = True) drops both False and Nothing rows, because a comparison with Nothing is not
    ''' True.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Active() As Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Active")
        End Set
    End Property
    Private _Active As Nullable(Of Boolean)

    ''' <summary>
    ''' When sorting by this nullable value, Nothing counts as less than any number. An ascending
    ''' OrderBy therefore lists Nothing first, e.g. Nothing, 1, 2.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property SortOrder() As Nullable(Of Integer)
        Get
            Return Me._SortOrder
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("SortOrder")
            Me._SortOrder = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("SortOrder")
        End Set
    End Property
    Private _SortOrder As Nullable(Of Integer)

#End Region

End Class

''' <summary>
''' A receipt with an optional number and optional package. Its ePackageID is nullable, unlike every
''' other ePackageID in this file, so a receipt need not belong to a package. Void is a plain
''' required flag.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Receipt")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Receipt
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key. Document.ReceiptID copies this value, so renumbering would leave documents
    ''' pointing at the old number.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ReceiptID() As Integer
        Get
            Return Me._ReceiptID
        End Get
        Set(ByVal value As Integer)
            If Me._ReceiptID <> value Then
                Me.ReportPropertyChanging("ReceiptID")
                Me._ReceiptID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ReceiptID")
            End If
        End Set
    End Property
    Private _ReceiptID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ReceiptNumber() As String
        Get
            Return Me._ReceiptNumber
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ReceiptNumber")
            Me._ReceiptNumber = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("ReceiptNumber")
        End Set
    End Property
    Private _ReceiptNumber As String

    ''' <summary>
    ''' The only nullable ePackageID in the file. Comparing it to an Integer ePackageID in VB yields
    ''' Nothing when it has no value, and that counts as not true in a filter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Nullable(Of Integer)
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Nullable(Of Integer)

    ''' <summary>
    ''' Default False. Setting it keeps the row and its number.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Void() As Boolean
        Get
            Return Me._Void
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("Void")
            Me._Void = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Void")
        End Set
    End Property
    Private _Void As Boolean

#End Region

End Class

''' <summary>
''' A task with a name and three optional integers. Other entities refer to its TaskID, including
''' ePackage.WorkflowTaskID, UserWorkflowTask, WorkflowTaskActionItem, WorkflowTaskStep and
''' WorkflowSchemaTask.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTask")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class WorkflowTask
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter. Many other rows copy this number, so it is best kept fixed once
    ''' assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set(ByVal value As Integer)
            If Me._TaskID <> value Then
                Me.ReportPropertyChanging("TaskID")
                Me._TaskID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("TaskID")
            End If
        End Set
    End Property
    Private _TaskID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property TaskName() As String
        Get
            Return Me._TaskName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("TaskName")
            Me._TaskName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("TaskName")
        End Set
    End Property
    Private _TaskName As String

    ''' <summary>
    ''' Nullable ordering value. An ascending sort on it puts tasks with Nothing first.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ReportSort() As Nullable(Of Integer)
        Get
            Return Me._ReportSort
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("ReportSort")
            Me._ReportSort = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ReportSort")
        End Set
    End Property
    Private _ReportSort As Nullable(Of Integer)

    ''' <summary>
    ''' The square brackets mark Group as a plain identifier. The tracking name passed to
    ''' ReportPropertyChanging is the bare text Group, which is what the mapping matches.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property [Group]() As Nullable(Of Integer)
        Get
            Return Me._Group
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("Group")
            Me._Group = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Group")
        End Set
    End Property
    Private _Group As Nullable(Of Integer)

    ''' <summary>
    ''' Inside this class the name Type refers to this property. Any use of System.Type here would
    ''' need the full name.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Type() As Nullable(Of Integer)
        Get
            Return Me._Type
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("Type")
            Me._Type = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Type")
        End Set
    End Property
    Private _Type As Nullable(Of Integer)

#End Region

End Class

''' <summary>
''' Links a task to a user, with an optional DefaultView flag. UserID may be Nothing while TaskID is
''' required, so a row can name a task without a user.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="UserWorkflowTask")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class UserWorkflowTask
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    ''' <summary>
    ''' Nullable, unlike User.UserID. Matching rows for one user must skip those where HasValue is
    ''' False.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property UserID() As Nullable(Of Integer)
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("UserID")
            Me._UserID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("UserID")
        End Set
    End Property
    Private _UserID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    Private _TaskID As Integer

    ''' <summary>
    ''' Three-state flag. Checking If DefaultView Then selects only rows where it is True.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property DefaultView() As Nullable(Of Boolean)
        Get
            Return Me._DefaultView
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            Me.ReportPropertyChanging("DefaultView")
            Me._DefaultView = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DefaultView")
        End Set
    End Property
    Private _DefaultView As Nullable(Of Boolean)

#End Region

End Class

''' <summary>
''' Stores image bytes inline, keyed by a surrogate ID and carrying ePackageID, DocumentSequence and
''' ImageType. Nothing here stops two rows from sharing all three. A required
''' packageAnnotationsLoaded flag sits next to the bytes.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageImage")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageImage
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' Same name and type as ePackageDocument.DocumentSequence, which lets an image be matched to a
    ''' document position within the same package.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentSequence() As Integer
        Get
            Return Me._DocumentSequence
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentSequence")
            Me._DocumentSequence = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentSequence")
        End Set
    End Property
    Private _DocumentSequence As Integer

    ''' <summary>
    ''' Required Integer, defaulting to 0. The meaning of each number is not given in this class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ImageType() As Integer
        Get
            Return Me._ImageType
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ImageType")
            Me._ImageType = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ImageType")
        End Set
    End Property
    Private _ImageType As Integer

    ''' <summary>
    ''' The getter returns the field itself. Changing bytes inside the returned array edits the
    ''' entity without calling the setter, so no change is reported. Assign a new array to the
    ''' property to record the change.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Image() As Byte()
        Get
            Return Me._Image
        End Get
        Set(ByVal value As Byte())
            Me.ReportPropertyChanging("Image")
            Me._Image = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Image")
        End Set
    End Property
    Private _Image As Byte()

    ''' <summary>
    ''' The name starts lower-case, and the tracking string matches it exactly. The flag is required
    ''' and starts False.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property packageAnnotationsLoaded() As Boolean
        Get
            Return Me._packageAnnotationsLoaded
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("packageAnnotationsLoaded")
            Me._packageAnnotationsLoaded = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("packageAnnotationsLoaded")
        End Set
    End Property
    Private _packageAnnotationsLoaded As Boolean

#End Region

End Class

''' <summary>
''' Pairs a task number with an ActionItem number. With a separate ID key, nothing in this class
''' stops the same pair from appearing in two rows.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTaskActionItem")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class WorkflowTaskActionItem
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    Private _TaskID As Integer

    ''' <summary>
    ''' Required Integer. A row built without it names ActionItem 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ActionItemID() As Integer
        Get
            Return Me._ActionItemID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ActionItemID")
            Me._ActionItemID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ActionItemID")
        End Set
    End Property
    Private _ActionItemID As Integer

#End Region

End Class

''' <summary>
''' A step with an optional Name, an optional ClassInstanceName and a required IsUserDefined flag.
''' WorkflowTaskStep refers to StepID to attach steps to tasks.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowStep")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class WorkflowStep
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StepID() As Integer
        Get
            Return Me._StepID
        End Get
        Set(ByVal value As Integer)
            If Me._StepID <> value Then
                Me.ReportPropertyChanging("StepID")
                Me._StepID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("StepID")
            End If
        End Set
    End Property
    Private _StepID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    ''' <summary>
    ''' Only text here. Nothing in this class resolves it to a type or instance, so a wrong value is
    ''' only noticed by whatever code later uses it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property ClassInstanceName() As String
        Get
            Return Me._ClassInstanceName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ClassInstanceName")
            Me._ClassInstanceName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("ClassInstanceName")
        End Set
    End Property
    Private _ClassInstanceName As String

    ''' <summary>
    ''' Required, with a default of False.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property IsUserDefined() As Boolean
        Get
            Return Me._IsUserDefined
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("IsUserDefined")
            Me._IsUserDefined = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("IsUserDefined")
        End Set
    End Property
    Private _IsUserDefined As Boolean

#End Region

End Class

''' <summary>
''' Attaches a step to a task with an order and an Enabled flag. Example: rows with StepOrder 2, 1,
''' 3 sorted ascending run as 1, 2, 3. With Enabled False on the second row, a caller filtering on
''' Enabled gets 1 and 3.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTaskStep")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class WorkflowTaskStep
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    Private _TaskID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StepID() As Integer
        Get
            Return Me._StepID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("StepID")
            Me._StepID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("StepID")
        End Set
    End Property
    Private _StepID As Integer

    ''' <summary>
    ''' Required Integer, and nothing here makes it unique per task. Two rows with the same order
    ''' keep their input order under a stable LINQ OrderBy.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property StepOrder() As Integer
        Get
            Return Me._StepOrder
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("StepOrder")
            Me._StepOrder = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("StepOrder")
        End Set
    End Property
    Private _StepOrder As Integer

    ''' <summary>
    ''' A new row starts as False, so it stays disabled until Enabled is set explicitly.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Enabled() As Boolean
        Get
            Return Me._Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("Enabled")
            Me._Enabled = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Enabled")
        End Set
    End Property
    Private _Enabled As Boolean

#End Region

End Class

''' <summary>
''' A lookup pairing a department number with an optional name.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Department")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class Department
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DepartmentID() As Integer
        Get
            Return Me._DepartmentID
        End Get
        Set(ByVal value As Integer)
            If Me._DepartmentID <> value Then
                Me.ReportPropertyChanging("DepartmentID")
                Me._DepartmentID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("DepartmentID")
            End If
        End Set
    End Property
    Private _DepartmentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

#End Region

End Class

''' <summary>
''' Lists which tasks belong to a workflow schema. Instruments.WorkflowSchemaID holds the schema
''' number that these rows are matched on.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowSchemaTask")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class WorkflowSchemaTask
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property WorkflowSchemaID() As Integer
        Get
            Return Me._WorkflowSchemaID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("WorkflowSchemaID")
            Me._WorkflowSchemaID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("WorkflowSchemaID")
        End Set
    End Property
    Private _WorkflowSchemaID As Integer

    ''' <summary>
    ''' Required. With WorkflowSchemaID it forms the pair, and the same pair may repeat because the
    ''' key is ID alone.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    Private _TaskID As Integer

#End Region

End Class

''' <summary>
''' Tax amounts for one document position in a package, matched by ePackageID and DocumentSequence.
''' The three amounts are nullable Decimals, so a missing tax differs from a tax of 0.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageDocumentTax")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ePackageDocumentTax
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            If Me._ID <> value Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ePackageID() As Integer
        Get
            Return Me._ePackageID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ePackageID")
            Me._ePackageID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property DocumentSequence() As Integer
        Get
            Return Me._DocumentSequence
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("DocumentSequence")
            Me._DocumentSequence = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DocumentSequence")
        End Set
    End Property
    Private _DocumentSequence As Integer

    ''' <summary>
    ''' Nullable arithmetic in VB passes Nothing through. DeedTax 12.50 plus a MortgageTax of
    ''' Nothing gives Nothing, not 12.50, so use GetValueOrDefault before summing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property DeedTax() As Nullable(Of Decimal)
        Get
            Return Me._DeedTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me.ReportPropertyChanging("DeedTax")
            Me._DeedTax = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("DeedTax")
        End Set
    End Property
    Private _DeedTax As Nullable(Of Decimal)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property MortgageTax() As Nullable(Of Decimal)
        Get
            Return Me._MortgageTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me.ReportPropertyChanging("MortgageTax")
            Me._MortgageTax = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("MortgageTax")
        End Set
    End Property
    Private _MortgageTax As Nullable(Of Decimal)

    ''' <summary>
    ''' A Decimal amount here, but FeeStructure.PublicTrustTax with the same name is a Boolean. The
    ''' two cannot be used interchangeably.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PublicTrustTax() As Nullable(Of Decimal)
        Get
            Return Me._PublicTrustTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            Me.ReportPropertyChanging("PublicTrustTax")
            Me._PublicTrustTax = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("PublicTrustTax")
        End Set
    End Property
    Private _PublicTrustTax As Nullable(Of Decimal)

#End Region

End Class

''' <summary>
''' A fee input with an optional code and an optional name. Both are nullable strings that are
''' stored as given.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeInput")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class FeeInput
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property FeeInputID() As Integer
        Get
            Return Me._FeeInputID
        End Get
        Set(ByVal value As Integer)
            If Me._FeeInputID <> value Then
                Me.ReportPropertyChanging("FeeInputID")
                Me._FeeInputID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("FeeInputID")
            End If
        End Set
    End Property
    Private _FeeInputID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Code")
            Me._Code = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property PRIAName() As String
        Get
            Return Me._PRIAName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("PRIAName")
            Me._PRIAName = StructuralObject.SetValidValue(value, True)
            Me.ReportPropertyChanged("PRIAName")
        End Set
    End Property
    Private _PRIAName As String

#End Region

End Class

''' <summary>
''' Sets an Amount per instrument and optional fee item, plus a Boolean PublicTrustTax. InstrumentID
''' is required and FeeItemID may be Nothing, so one instrument can have rows both with and without
''' a fee item.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeStructure")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class FeeStructure
    Inherits EntityObject

#Region "Primitive Properties"

    ''' <summary>
    ''' Guarded key setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property FeeStructureID() As Integer
        Get
            Return Me._FeeStructureID
        End Get
        Set(ByVal value As Integer)
            If Me._FeeStructureID <> value Then
                Me.ReportPropertyChanging("FeeStructureID")
                Me._FeeStructureID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("FeeStructureID")
            End If
        End Set
    End Property
    Private _FeeStructureID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property InstrumentID() As Integer
        Get
            Return Me._InstrumentID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("InstrumentID")
            Me._InstrumentID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("InstrumentID")
        End Set
    End Property
    Private _InstrumentID As Integer

    ''' <summary>
    ''' Nullable, so equality against FeeItem.FeeItemID yields Nothing for rows without a value. A
    ''' LINQ Where drops those rows rather than failing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property FeeItemID() As Nullable(Of Integer)
        Get
            Return Me._FeeItemID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("FeeItemID")
            Me._FeeItemID = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("FeeItemID")
        End Set
    End Property
    Private _FeeItemID As Nullable(Of Integer)

    ''' <summary>
    ''' A required Decimal. Example: three rows of 5.00 each total exactly 15.00.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property Amount() As Decimal
        Get
            Return Me._Amount
        End Get
        Set(ByVal value As Decimal)
            Me.ReportPropertyChanging("Amount")
            Me._Amount = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Amount")
        End Set
    End Property
    Private _Amount As Decimal

    ''' <summary>
    ''' Here a required Boolean defaulting to False, while ePackageDocumentTax.PublicTrustTax is a
    ''' nullable Decimal amount.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property PublicTrustTax() As Boolean
        Get
            Return Me._PublicTrustTax
        End Get
        Set(ByVal value As Boolean)
            Me.ReportPropertyChanging("PublicTrustTax")
            Me._PublicTrustTax = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("PublicTrustTax")
        End Set
    End Property
    Private _PublicTrustTax As Boolean

#End Region

End Class

#End Region
