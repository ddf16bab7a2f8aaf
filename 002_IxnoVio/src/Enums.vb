' Enumerations the panel code names: cover slots (indexes of the covers array), grain direction
' (the numbers stored as GrainDirection) and the part types of DataUtils.GetPanelName.
Public Enum enCovers
    COVER1
    COVER2
End Enum

Public Enum eGrainDirection
    Horizontal
    Vertical
    Depth
End Enum

Public Enum eTypePart
    Panel
End Enum
