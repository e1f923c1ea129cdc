' Stand-in for the maker's Utilities library: string helpers.
Imports System.Runtime.CompilerServices

Namespace Extensions
    Public Module StringExtensions

        ''' <summary>
        ''' The bytes of a base64 text.
        ''' </summary>
        <Extension()>
        Public Function AsArray(ByVal base64 As String) As Byte()
            Return Convert.FromBase64String(base64)
        End Function

        ''' <summary>
        ''' Replaces every tag in the text with the value, in place.
        ''' </summary>
        <Extension()>
        Public Sub ReplaceTags(ByRef text As String, ByVal tag As String, ByVal value As String)
            text = text.Replace(tag, If(value, String.Empty))
        End Sub

    End Module
End Namespace
