''' <summary>
''' Input logic, either direct (0) or inversed (1).
''' </summary>
Public Enum logicModes
    direct = 0
    inversed = 1
End Enum
