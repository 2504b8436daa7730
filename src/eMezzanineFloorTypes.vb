''' <summary>
''' The floor types, numbered as MezzFloor stores them in FloorType.
''' </summary>
Public Enum eMezzanineFloorTypes
    kMezzOverSail = 0
    kMezzDirect = 1
    kMezzInset = 2
End Enum
