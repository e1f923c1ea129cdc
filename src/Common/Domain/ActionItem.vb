' Holds one action item's title, id, active flag, sort order, embedded document type and
' validation state, and raises PropertyChanged from each setter so that bound views refresh. Each
' setter stores the value first and then notifies, so a handler that reads the property sees the
' new value. The event is raised on every assignment, even when the value has not changed.
Imports System.ComponentModel
Imports ERecordingModule.Common.Interfaces

Namespace Common.Domain
  Public Class ActionItem : Implements IActionItem, INotifyPropertyChanged

    ''' <summary>
    ''' Starts as Nothing, so the property has three states: not set, True or False.
    ''' </summary>
    Private _isValidated As Boolean? = Nothing
    Public Property IsValidated As Boolean? Implements IActionItem.IsValidated
      Get
        Return _isValidated
      End Get
      Set(ByVal value As Boolean?)
        _isValidated = value
        ' The name passed must match the property name exactly, or listeners bound to IsValidated
        ' never refresh.
        _NotifyPropertyChanged("IsValidated")
      End Set
    End Property

    Private _title As String = String.Empty
    Public Property Title As String Implements IActionItem.Title
      Get
        Return _title
      End Get
      Set(ByVal value As String)
        _title = value
        _NotifyPropertyChanged("Title")
      End Set
    End Property

    Private _id As Integer = 0
    Public Property Id As Integer Implements IActionItem.Id
      Get
        Return _id
      End Get
      Set(value As Integer)
        _id = value
        _NotifyPropertyChanged("Id")
      End Set
    End Property

    Private _isActive As Boolean
    Public Property IsActive As Boolean Implements IActionItem.IsActive
      Get
        Return _isActive
      End Get
      Set(value As Boolean)
        _isActive = value
        _NotifyPropertyChanged("IsActive")
      End Set
    End Property

    Private _sort As Integer = 0
    Public Property Sort As Integer Implements IActionItem.Sort
      Get
        Return _sort
      End Get
      Set(value As Integer)
        _sort = value
        _NotifyPropertyChanged("Sort")
      End Set
    End Property

    Private _documentType As TypeDefinition.EmbeddedDocumentType
    Public Property Type As TypeDefinition.EmbeddedDocumentType Implements IActionItem.Type
      Get
        Return _documentType
      End Get
      Set(value As TypeDefinition.EmbeddedDocumentType)
        _documentType = value
        _NotifyPropertyChanged("Type")
      End Set
    End Property

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setting a property before anything
    ''' subscribes is harmless.
    ''' </summary>
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Private Sub _NotifyPropertyChanged(ByVal info As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
  End Class
End Namespace
