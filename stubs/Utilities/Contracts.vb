' Stand-in for the maker's Utilities library: the contracts ERecordingModule implements or raises.
Namespace Contracts

    ''' <summary>
    ''' A file kept under a root folder: Store writes it, Retrieve reads it.
    ''' </summary>
    Public Interface IFileHandler(Of T)
        ReadOnly Property FileName As String
        ReadOnly Property AbsolutePath As String
        ReadOnly Property RelativePath As String
        Function Store() As T
        Function Retrieve() As T
    End Interface

    Public Interface IRepository(Of T)
        Function FindBy(ByVal key As Object) As T
        Default Property Item(ByVal key As Object) As T
    End Interface

    Public Class TypeEventArgs(Of T)
        Inherits EventArgs

        Public Sub New(ByVal item As T)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As T
    End Class

End Namespace
