' Stand-in for the maker's Utilities library: the option keys that name where resources live.
Namespace OptionKeys

    ''' <summary>
    ''' One shared instance of each set of keys.
    ''' </summary>
    Public MustInherit Class AKeys(Of T As {AKeys(Of T), New})
        Public Shared ReadOnly Property Instance As T = New T
    End Class

    Public Class ResourceKeys
        Inherits AKeys(Of ResourceKeys)

        ''' <summary>
        ''' The option that holds the root folder of stored files.
        ''' </summary>
        Public ReadOnly Property ResourcePath As String = "resource_path"
    End Class

End Namespace
