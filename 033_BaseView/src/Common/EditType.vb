' Two edit modes, Add and Change, visible only inside this assembly.
Namespace Global.Common
Friend Enum EditType
    Add
    Change
End Enum
End Namespace
