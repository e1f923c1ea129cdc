' Defines a data-bound action item. Each settable property stores its value and then raises
' PropertyChanged with its own name, so bound views refresh. IsValidated is a nullable Boolean,
' which gives it a third state, Nothing, besides True and False.
Imports System.ComponentModel

Namespace Domain

Public Class ActionItem
    Implements IActionItem, INotifyPropertyChanged


#Region "Constructors"

    ''' <summary>
    ''' Sets IsValidated to Nothing, Title to an empty string, and Id and Sort to zero, while
    ''' IsActive stays False and Type keeps its enum's zero value. It writes the fields directly, so
    ''' no PropertyChanged events fire during construction.
    ''' </summary>
    Public Sub New()
        _isValidated = Nothing
        _title = String.Empty
        _id = 0
        _sort = 0
    End Sub

#End Region

#Region "Properties"

    Private _isValidated As Nullable(Of Boolean)
    Public Property IsValidated() As Boolean? Implements IActionItem.IsValidated
        Get
            Return _isValidated
        End Get
        Set(ByVal value As Boolean?)
            _isValidated = value
            ' No comparison with the old value is made, so the event fires on every set, even when
            ' the value is unchanged.
            _NotifyPropertyChanged("IsValidated")
        End Set
    End Property

    Private _title As String
    Public Property Title() As String Implements IActionItem.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
            _NotifyPropertyChanged("Title")
        End Set
    End Property

    Private _id As Integer
    Public Property Id() As Integer Implements IActionItem.Id
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
            _NotifyPropertyChanged("Id")
        End Set
    End Property

    Private _isActive As Boolean
    Public Property IsActive() As Boolean Implements IActionItem.IsActive
        Get
            Return _isActive
        End Get
        Set(ByVal value As Boolean)
            _isActive = value
            _NotifyPropertyChanged("IsActive")
        End Set
    End Property

    Private _sort As Integer
    Public Property Sort() As Integer Implements IActionItem.Sort
        Get
            Return _sort
        End Get
        Set(ByVal value As Integer)
            _sort = value
            _NotifyPropertyChanged("Sort")
        End Set
    End Property

    Private _documentType As TypeDefinition.EmbeddedDocumentType
    Public Property Type() As ERecordingModule.TypeDefinition.EmbeddedDocumentType Implements IActionItem.Type
        Get
            Return _documentType
        End Get
        Set(ByVal value As ERecordingModule.TypeDefinition.EmbeddedDocumentType)
            _documentType = value
            ' The event uses the property name "Type", not the field name, because listeners match
            ' on property names.
            _NotifyPropertyChanged("Type")
        End Set
    End Property

#End Region

#Region "NotifyPropertyChanged"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters are safe to call before
    ''' anything binds.
    ''' </summary>
    Private Sub _NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub

#End Region

End Class
End Namespace
