' Holds whether a groundwater table is present, and its level.
Namespace CalmeLia
Public Structure GroundwaterTable
    Dim Exists As Boolean
    Dim Level As Single
End Structure

End Namespace
