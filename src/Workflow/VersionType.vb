' Names three versions numbered 1 to 3, so the default value 0 matches none of them.
Namespace Workflow
Public Enum VersionType
    Version1 = 1
    Version2 = 2
    Version3 = 3
End Enum
End Namespace
