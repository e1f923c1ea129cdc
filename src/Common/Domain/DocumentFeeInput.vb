' Describes one fee input by name, value and value type, and looks up its fee code in the database
' when asked. It takes part in the base entity validation, but Validate always returns True and
' none of its properties is an entity or a generic list, so IsValid is always True.
Imports ERecordingModule.Common.Interfaces
Imports Utilities.Extensions
Imports ERecordingModule.DataAccess
Namespace Common.Domain
  Public Class DocumentFeeInput : Inherits AEntityBase : Implements IDocumentFeeInput, IDisposable
    Private _name As String = ""
    Private _value As String = ""
    Private _valueType As String = ""

    Public Property Name As String Implements Interfaces.IDocumentFeeInput.Name
      Get
        Return _name
      End Get
      Set(ByVal value As String)
        _name = value
      End Set
    End Property

    Public Property Value As String Implements Interfaces.IDocumentFeeInput.Value
      Get
        Return _value
      End Get
      Set(ByVal value As String)
        _value = value
      End Set
    End Property


    Public Property ValueType As String Implements Interfaces.IDocumentFeeInput.ValueType
      Get
        Return _valueType
      End Get
      Set(ByVal value As String)
        _valueType = value
      End Set
    End Property

    Public Overrides Function Validate() As Boolean
      Return True
    End Function


    Public ReadOnly Property FeeCode() As String
      Get
        ' Each read opens and disposes its own context, so no connection is held between reads and
        ' every read queries again.
        Using ctx = Repository.GetContext()
          ' The non-empty test keeps an empty Name from matching rows whose name is blank; when no
          ' row matches, the result is Nothing.
          Dim code = (From fi In ctx.FeeInputs
                       Where fi.PRIAName = Me._name And fi.PRIAName & "" <> ""
                       Select fiCode = fi.Code).FirstOrDefault
          Return code
        End Using
      End Get
    End Property
#Region "IDisposable Support"
    Private _disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
      If Not _disposedValue Then
        If disposing Then
        End If
      End If
      ' The flag is set on every call, so later calls skip the disposing branch.
      _disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub
#End Region

  End Class
End Namespace
