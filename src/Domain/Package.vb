' Models a package of e-record documents with its number, payment, receipt, comments and an
' optional maximum payment. The first entry of Documents serves as the main document. Disposing
' the package disposes each document that implements IDisposable, so the package owns the
' documents in its list. Validate accepts every package.
Imports ERecordingModule.TypeDefinition

Namespace Domain
    Public Class Package
        Inherits ERecordingModule.Domain.AEntityBase
        Implements ERecordingModule.Domain.IPackage
        Implements IDisposable

        Private _number As String = String.Empty
        ''' <summary>
        ''' Starts as an empty list, so Documents and MainDocument work on a new package;
        ''' MainDocument and Dispose read this list directly, so it must not be replaced with
        ''' Nothing.
        ''' </summary>
        Private _documents As List(Of IERecordDocument) = New List(Of IERecordDocument)
        Private _payment As IPayment
        Private _comments As String = String.Empty
        Private _maxPayment As Nullable(Of Decimal) = Nothing

        Public Property Number() As String Implements ERecordingModule.Domain.IPackage.Number
            Get
                Return _number
            End Get
            Set(value As String)
                _number = value
            End Set
        End Property

        Public Property Documents As System.Collections.Generic.List(Of IERecordDocument) Implements IPackage.Documents
            Get
                Return _documents
            End Get
            Set(value As System.Collections.Generic.List(Of IERecordDocument))
                _documents = value
            End Set
        End Property

        Public Property Payment As IPayment Implements IPackage.Payment
            Get
                Return _payment
            End Get
            Set(value As IPayment)
                _payment = value
            End Set
        End Property

        Public Property Receipt As Object Implements IPackage.Receipt

        <Validation(ShouldValidate:=False)>
        Public ReadOnly Property MainDocument As IERecordDocument Implements IPackage.MainDocument
            Get
                ' Order matters: whatever sits at index 0 is the main document, and an empty list
                ' gives Nothing.
                If Me.Documents.Count > 0 Then
                    Return Me.Documents(0)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns True regardless of the package's contents.
        ''' </summary>
        Public Overrides Function Validate() As Boolean

            Return True

        End Function

        Public Property Comments As String Implements IPackage.Comments
            Get
                Return _comments
            End Get
            Set(value As String)
                _comments = value
            End Set
        End Property

        Public Property MaxPayment As Nullable(Of Decimal) Implements IPackage.MaxPayment
            Get
                Return _maxPayment
            End Get
            Set(value As Nullable(Of Decimal))
                _maxPayment = value
            End Set
        End Property

        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The flag is set after the first call whether or not disposing was True, so any later
            ' call does nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    For Each d As IERecordDocument In _documents
                        ' Documents that do not implement IDisposable are skipped; the list itself
                        ' and its entries stay in place.
                        If TypeOf (d) Is IDisposable Then
                            Dim a As IDisposable = d
                            a.Dispose()
                        End If
                    Next
                End If
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            ' Tells the garbage collector not to run a finalizer for this object, since cleanup
            ' has already run.
            GC.SuppressFinalize(Me)
        End Sub

    End Class

End Namespace
