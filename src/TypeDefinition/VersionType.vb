' Lists three versions, each member equal to its own version number.
Namespace TypeDefinition
    Public Enum VersionType As Integer
        Version1 = 1
        Version2 = 2
        Version3 = 3
    End Enum
End Namespace
