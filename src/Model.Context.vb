Option Strict On
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization

''' <summary>
''' Entity Framework 4 object context for the eRecording model. An instance tracks what it loads or
''' adds and writes it only on SaveChanges. It is not meant to be shared across threads, and every
''' ObjectSet below belongs to this one instance.
''' </summary>
Public Class brateno_eRecordingEntities
    Inherits ObjectContext

#Region "Constructors"

    '''<summary>
    '''Initializes a new brateno_eRecordingEntities object using the connection string found in the 'brateno_eRecordingEntities' section of the application configuration file.
    '''</summary>
    Public Sub New()
        ' "name=" makes Entity Framework read the connection string of that name from the
        ' application configuration file. The second argument is the default container name, which
        ' lets the bare set names below such as "ePackage" resolve without a container prefix.
        MyBase.New("name=brateno_eRecordingEntities", "brateno_eRecordingEntities")
    End Sub

    '''<summary>
    '''Initialize a new brateno_eRecordingEntities object.
    '''</summary>
    Public Sub New(ByVal connectionString As String)
        ' Takes either an EntityClient connection string that carries the model metadata, or a
        ' "name=" reference. The container name stays fixed so the set names below still resolve.
        MyBase.New(connectionString, "brateno_eRecordingEntities")
    End Sub

    '''<summary>
    '''Initialize a new brateno_eRecordingEntities object.
    '''</summary>
    Public Sub New(ByVal connection As EntityConnection)
        ' The connection's metadata must describe the brateno_eRecordingEntities container, or
        ' the set names used below will not resolve.
        MyBase.New(connection, "brateno_eRecordingEntities")
    End Sub

#End Region

#Region "ObjectSet Properties"

    ''' <summary>
    ''' Each ObjectSet is created on its first read and cached in its field, so later reads on the
    ''' same context return the same set. Creation is not guarded against concurrent readers.
    ''' </summary>
    Public ReadOnly Property ePackage() As ObjectSet(Of ePackage)
        Get
            If (Me._ePackage Is Nothing) Then
                ' This string must match the model's entity set name exactly, and a mismatch shows
                ' up only when the set is first created. This set name is singular, unlike most of
                ' the others.
                Me._ePackage = MyBase.CreateObjectSet(Of ePackage)("ePackage")
            End If
            Return Me._ePackage
        End Get
    End Property
    Private _ePackage As ObjectSet(Of ePackage)

    Public ReadOnly Property ePackageHistory() As ObjectSet(Of ePackageHistory)
        Get
            If (Me._ePackageHistory Is Nothing) Then
                Me._ePackageHistory = MyBase.CreateObjectSet(Of ePackageHistory)("ePackageHistory")
            End If
            Return Me._ePackageHistory
        End Get
    End Property
    Private _ePackageHistory As ObjectSet(Of ePackageHistory)

    ''' <summary>
    ''' Here both the set name and the entity type name are plural, which breaks the pattern used
    ''' elsewhere.
    ''' </summary>
    Public ReadOnly Property ePackageRejections() As ObjectSet(Of ePackageRejections)
        Get
            If (Me._ePackageRejections Is Nothing) Then
                Me._ePackageRejections = MyBase.CreateObjectSet(Of ePackageRejections)("ePackageRejections")
            End If
            Return Me._ePackageRejections
        End Get
    End Property
    Private _ePackageRejections As ObjectSet(Of ePackageRejections)

    Public ReadOnly Property ePackageStatus() As ObjectSet(Of ePackageStatus)
        Get
            If (Me._ePackageStatus Is Nothing) Then
                Me._ePackageStatus = MyBase.CreateObjectSet(Of ePackageStatus)("ePackageStatus")
            End If
            Return Me._ePackageStatus
        End Get
    End Property
    Private _ePackageStatus As ObjectSet(Of ePackageStatus)

    Public ReadOnly Property ePackageXML() As ObjectSet(Of ePackageXML)
        Get
            If (Me._ePackageXML Is Nothing) Then
                Me._ePackageXML = MyBase.CreateObjectSet(Of ePackageXML)("ePackageXML")
            End If
            Return Me._ePackageXML
        End Get
    End Property
    Private _ePackageXML As ObjectSet(Of ePackageXML)

    Public ReadOnly Property Instruments() As ObjectSet(Of Instruments)
        Get
            If (Me._Instruments Is Nothing) Then
                Me._Instruments = MyBase.CreateObjectSet(Of Instruments)("Instruments")
            End If
            Return Me._Instruments
        End Get
    End Property
    Private _Instruments As ObjectSet(Of Instruments)

    Public ReadOnly Property eVendors() As ObjectSet(Of eVendors)
        Get
            If (Me._eVendors Is Nothing) Then
                Me._eVendors = MyBase.CreateObjectSet(Of eVendors)("eVendors")
            End If
            Return Me._eVendors
        End Get
    End Property
    Private _eVendors As ObjectSet(Of eVendors)

    Public ReadOnly Property Checkouts() As ObjectSet(Of Checkout)
        Get
            If (Me._Checkouts Is Nothing) Then
                ' The set is named "Checkouts" while the type is Checkout. AddToCheckouts must
                ' pass the set name, not the type name.
                Me._Checkouts = MyBase.CreateObjectSet(Of Checkout)("Checkouts")
            End If
            Return Me._Checkouts
        End Get
    End Property
    Private _Checkouts As ObjectSet(Of Checkout)

    Public ReadOnly Property Users() As ObjectSet(Of User)
        Get
            If (Me._Users Is Nothing) Then
                Me._Users = MyBase.CreateObjectSet(Of User)("Users")
            End If
            Return Me._Users
        End Get
    End Property
    Private _Users As ObjectSet(Of User)

    Public ReadOnly Property DocInstruments() As ObjectSet(Of DocInstrument)
        Get
            If (Me._DocInstruments Is Nothing) Then
                Me._DocInstruments = MyBase.CreateObjectSet(Of DocInstrument)("DocInstruments")
            End If
            Return Me._DocInstruments
        End Get
    End Property
    Private _DocInstruments As ObjectSet(Of DocInstrument)

    Public ReadOnly Property Documents() As ObjectSet(Of Document)
        Get
            If (Me._Documents Is Nothing) Then
                Me._Documents = MyBase.CreateObjectSet(Of Document)("Documents")
            End If
            Return Me._Documents
        End Get
    End Property
    Private _Documents As ObjectSet(Of Document)

    Public ReadOnly Property FeeItems() As ObjectSet(Of FeeItem)
        Get
            If (Me._FeeItems Is Nothing) Then
                Me._FeeItems = MyBase.CreateObjectSet(Of FeeItem)("FeeItems")
            End If
            Return Me._FeeItems
        End Get
    End Property
    Private _FeeItems As ObjectSet(Of FeeItem)

    Public ReadOnly Property Transactions() As ObjectSet(Of Transaction)
        Get
            If (Me._Transactions Is Nothing) Then
                Me._Transactions = MyBase.CreateObjectSet(Of Transaction)("Transactions")
            End If
            Return Me._Transactions
        End Get
    End Property
    Private _Transactions As ObjectSet(Of Transaction)

    Public ReadOnly Property Images() As ObjectSet(Of Image)
        Get
            If (Me._Images Is Nothing) Then
                Me._Images = MyBase.CreateObjectSet(Of Image)("Images")
            End If
            Return Me._Images
        End Get
    End Property
    Private _Images As ObjectSet(Of Image)

    Public ReadOnly Property ePackageDocuments() As ObjectSet(Of ePackageDocument)
        Get
            If (Me._ePackageDocuments Is Nothing) Then
                Me._ePackageDocuments = MyBase.CreateObjectSet(Of ePackageDocument)("ePackageDocuments")
            End If
            Return Me._ePackageDocuments
        End Get
    End Property
    Private _ePackageDocuments As ObjectSet(Of ePackageDocument)

    Public ReadOnly Property eRejectionReasons() As ObjectSet(Of eRejectionReason)
        Get
            If (Me._eRejectionReasons Is Nothing) Then
                Me._eRejectionReasons = MyBase.CreateObjectSet(Of eRejectionReason)("eRejectionReasons")
            End If
            Return Me._eRejectionReasons
        End Get
    End Property
    Private _eRejectionReasons As ObjectSet(Of eRejectionReason)

    Public ReadOnly Property Receipts() As ObjectSet(Of Receipt)
        Get
            If (Me._Receipts Is Nothing) Then
                Me._Receipts = MyBase.CreateObjectSet(Of Receipt)("Receipts")
            End If
            Return Me._Receipts
        End Get
    End Property
    Private _Receipts As ObjectSet(Of Receipt)

    Public ReadOnly Property WorkflowTasks() As ObjectSet(Of WorkflowTask)
        Get
            If (Me._WorkflowTasks Is Nothing) Then
                Me._WorkflowTasks = MyBase.CreateObjectSet(Of WorkflowTask)("WorkflowTasks")
            End If
            Return Me._WorkflowTasks
        End Get
    End Property
    Private _WorkflowTasks As ObjectSet(Of WorkflowTask)

    Public ReadOnly Property UserWorkflowTasks() As ObjectSet(Of UserWorkflowTask)
        Get
            If (Me._UserWorkflowTasks Is Nothing) Then
                Me._UserWorkflowTasks = MyBase.CreateObjectSet(Of UserWorkflowTask)("UserWorkflowTasks")
            End If
            Return Me._UserWorkflowTasks
        End Get
    End Property
    Private _UserWorkflowTasks As ObjectSet(Of UserWorkflowTask)

    Public ReadOnly Property ActionItems() As ObjectSet(Of ActionItem)
        Get
            If (Me._ActionItems Is Nothing) Then
                Me._ActionItems = MyBase.CreateObjectSet(Of ActionItem)("ActionItems")
            End If
            Return Me._ActionItems
        End Get
    End Property
    Private _ActionItems As ObjectSet(Of ActionItem)

    Public ReadOnly Property ePackageImages() As ObjectSet(Of ePackageImage)
        Get
            If (Me._ePackageImages Is Nothing) Then
                Me._ePackageImages = MyBase.CreateObjectSet(Of ePackageImage)("ePackageImages")
            End If
            Return Me._ePackageImages
        End Get
    End Property
    Private _ePackageImages As ObjectSet(Of ePackageImage)

    Public ReadOnly Property WorkflowTaskActionItems() As ObjectSet(Of WorkflowTaskActionItem)
        Get
            If (Me._WorkflowTaskActionItems Is Nothing) Then
                Me._WorkflowTaskActionItems = MyBase.CreateObjectSet(Of WorkflowTaskActionItem)("WorkflowTaskActionItems")
            End If
            Return Me._WorkflowTaskActionItems
        End Get
    End Property
    Private _WorkflowTaskActionItems As ObjectSet(Of WorkflowTaskActionItem)

    Public ReadOnly Property WorkflowSteps() As ObjectSet(Of WorkflowStep)
        Get
            If (Me._WorkflowSteps Is Nothing) Then
                Me._WorkflowSteps = MyBase.CreateObjectSet(Of WorkflowStep)("WorkflowSteps")
            End If
            Return Me._WorkflowSteps
        End Get
    End Property
    Private _WorkflowSteps As ObjectSet(Of WorkflowStep)

    Public ReadOnly Property WorkflowTaskSteps() As ObjectSet(Of WorkflowTaskStep)
        Get
            If (Me._WorkflowTaskSteps Is Nothing) Then
                Me._WorkflowTaskSteps = MyBase.CreateObjectSet(Of WorkflowTaskStep)("WorkflowTaskSteps")
            End If
            Return Me._WorkflowTaskSteps
        End Get
    End Property
    Private _WorkflowTaskSteps As ObjectSet(Of WorkflowTaskStep)

    Public ReadOnly Property Departments() As ObjectSet(Of Department)
        Get
            If (Me._Departments Is Nothing) Then
                Me._Departments = MyBase.CreateObjectSet(Of Department)("Departments")
            End If
            Return Me._Departments
        End Get
    End Property
    Private _Departments As ObjectSet(Of Department)

    Public ReadOnly Property WorkflowSchemaTasks() As ObjectSet(Of WorkflowSchemaTask)
        Get
            If (Me._WorkflowSchemaTasks Is Nothing) Then
                Me._WorkflowSchemaTasks = MyBase.CreateObjectSet(Of WorkflowSchemaTask)("WorkflowSchemaTasks")
            End If
            Return Me._WorkflowSchemaTasks
        End Get
    End Property
    Private _WorkflowSchemaTasks As ObjectSet(Of WorkflowSchemaTask)

    Public ReadOnly Property ePackageDocumentTaxes() As ObjectSet(Of ePackageDocumentTax)
        Get
            If (Me._ePackageDocumentTaxes Is Nothing) Then
                Me._ePackageDocumentTaxes = MyBase.CreateObjectSet(Of ePackageDocumentTax)("ePackageDocumentTaxes")
            End If
            Return Me._ePackageDocumentTaxes
        End Get
    End Property
    Private _ePackageDocumentTaxes As ObjectSet(Of ePackageDocumentTax)

    Public ReadOnly Property FeeInputs() As ObjectSet(Of FeeInput)
        Get
            If (Me._FeeInputs Is Nothing) Then
                Me._FeeInputs = MyBase.CreateObjectSet(Of FeeInput)("FeeInputs")
            End If
            Return Me._FeeInputs
        End Get
    End Property
    Private _FeeInputs As ObjectSet(Of FeeInput)

    Public ReadOnly Property FeeStructures() As ObjectSet(Of FeeStructure)
        Get
            If (Me._FeeStructures Is Nothing) Then
                Me._FeeStructures = MyBase.CreateObjectSet(Of FeeStructure)("FeeStructures")
            End If
            Return Me._FeeStructures
        End Get
    End Property
    Private _FeeStructures As ObjectSet(Of FeeStructure)

#End Region

#Region "AddTo Methods"

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackage EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackage(ByVal ePackage As ePackage)
        ' AddObject marks the entity as Added in this context only. Nothing reaches the database
        ' until SaveChanges. The set name must equal the one passed to CreateObjectSet in the
        ' matching property.
        MyBase.AddObject("ePackage", ePackage)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageHistory EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageHistory(ByVal ePackageHistory As ePackageHistory)
        MyBase.AddObject("ePackageHistory", ePackageHistory)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageRejections EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageRejections(ByVal ePackageRejections As ePackageRejections)
        MyBase.AddObject("ePackageRejections", ePackageRejections)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageStatus EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageStatus(ByVal ePackageStatus As ePackageStatus)
        MyBase.AddObject("ePackageStatus", ePackageStatus)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageXML EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageXML(ByVal ePackageXML As ePackageXML)
        MyBase.AddObject("ePackageXML", ePackageXML)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Instruments EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToInstruments(ByVal instruments As Instruments)
        MyBase.AddObject("Instruments", instruments)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the eVendors EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToeVendors(ByVal eVendors As eVendors)
        MyBase.AddObject("eVendors", eVendors)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Checkouts EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToCheckouts(ByVal checkout As Checkout)
        ' This is the set name again, not the entity type name.
        MyBase.AddObject("Checkouts", checkout)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Users EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToUsers(ByVal user As User)
        MyBase.AddObject("Users", user)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the DocInstruments EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToDocInstruments(ByVal docInstrument As DocInstrument)
        MyBase.AddObject("DocInstruments", docInstrument)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Documents EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToDocuments(ByVal document As Document)
        MyBase.AddObject("Documents", document)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the FeeItems EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToFeeItems(ByVal feeItem As FeeItem)
        MyBase.AddObject("FeeItems", feeItem)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Transactions EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToTransactions(ByVal transaction As Transaction)
        MyBase.AddObject("Transactions", transaction)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Images EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToImages(ByVal image As Image)
        MyBase.AddObject("Images", image)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageDocuments EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageDocuments(ByVal ePackageDocument As ePackageDocument)
        MyBase.AddObject("ePackageDocuments", ePackageDocument)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the eRejectionReasons EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToeRejectionReasons(ByVal eRejectionReason As eRejectionReason)
        MyBase.AddObject("eRejectionReasons", eRejectionReason)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Receipts EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToReceipts(ByVal receipt As Receipt)
        MyBase.AddObject("Receipts", receipt)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the WorkflowTasks EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToWorkflowTasks(ByVal workflowTask As WorkflowTask)
        MyBase.AddObject("WorkflowTasks", workflowTask)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the UserWorkflowTasks EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToUserWorkflowTasks(ByVal userWorkflowTask As UserWorkflowTask)
        MyBase.AddObject("UserWorkflowTasks", userWorkflowTask)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ActionItems EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToActionItems(ByVal actionItem As ActionItem)
        MyBase.AddObject("ActionItems", actionItem)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageImages EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageImages(ByVal ePackageImage As ePackageImage)
        MyBase.AddObject("ePackageImages", ePackageImage)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the WorkflowTaskActionItems EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToWorkflowTaskActionItems(ByVal workflowTaskActionItem As WorkflowTaskActionItem)
        MyBase.AddObject("WorkflowTaskActionItems", workflowTaskActionItem)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the WorkflowSteps EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToWorkflowSteps(ByVal workflowStep As WorkflowStep)
        MyBase.AddObject("WorkflowSteps", workflowStep)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the WorkflowTaskSteps EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToWorkflowTaskSteps(ByVal workflowTaskStep As WorkflowTaskStep)
        MyBase.AddObject("WorkflowTaskSteps", workflowTaskStep)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the Departments EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToDepartments(ByVal department As Department)
        MyBase.AddObject("Departments", department)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the WorkflowSchemaTasks EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToWorkflowSchemaTasks(ByVal workflowSchemaTask As WorkflowSchemaTask)
        MyBase.AddObject("WorkflowSchemaTasks", workflowSchemaTask)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the ePackageDocumentTaxes EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToePackageDocumentTaxes(ByVal ePackageDocumentTax As ePackageDocumentTax)
        MyBase.AddObject("ePackageDocumentTaxes", ePackageDocumentTax)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the FeeInputs EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToFeeInputs(ByVal feeInput As FeeInput)
        MyBase.AddObject("FeeInputs", feeInput)
    End Sub

    '''<summary>
    '''Deprecated Method for adding a new object to the FeeStructures EntitySet. Consider using the .Add method of the associated ObjectSet(Of T) property instead.
    '''</summary>
    Public Sub AddToFeeStructures(ByVal feeStructure As FeeStructure)
        MyBase.AddObject("FeeStructures", feeStructure)
    End Sub

#End Region

End Class

#Region "Entities"

''' <summary>
''' NamespaceName and Name must match the conceptual model, or Entity Framework cannot map this
''' class. IsReference:=True makes the data contract serializer keep object identity, so shared or
''' circular references in a graph are written once per object.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ActionItem")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Public Class ActionItem
    Inherits EntityObject

#Region "Factory Method"

    '''<summary>
    '''Create a new ActionItem object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="title">Initial value of the Title property.</param>
    Public Shared Function CreateActionItem(ByVal id As Integer, ByVal title As String) As ActionItem
        ' Only the two non-nullable members are set here. Active, Sort and Type stay Nothing until
        ' assigned.
        Dim actionItem As New ActionItem()
        actionItem.ID = id
        actionItem.Title = title
        Return actionItem
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' ID is the entity key and cannot be null.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMemberAttribute()> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            ' The equality check matters here. Reporting a change on a key property of a loaded or
            ' saved entity makes Entity Framework throw, so assigning the same ID must skip the
            ' report. Assigning a different ID to such an entity still throws.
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
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set(ByVal value As String)
            ' Unlike ID, there is no equality check. Assigning the same title still reports a
            ' change, and the property counts as modified on SaveChanges.
            Me.ReportPropertyChanging("Title")
            ' False declares Title non-nullable, so assigning Nothing throws a ConstraintException
            ' here instead of failing later at SaveChanges.
            Me._Title = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("Title")
        End Set
    End Property
    Private _Title As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Active() As Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ' Nothing is a valid value and is stored as NULL.
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Active")
        End Set
    End Property
    Private _Active As Nullable(Of Boolean)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMemberAttribute()> _
    Public Property Sort() As Nullable(Of Integer)
        Get
            Return Me._Sort
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me.ReportPropertyChanging("Sort")
            Me._Sort = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("Sort")
        End Set
    End Property
    Private _Sort As Nullable(Of Integer)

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

#End Region
