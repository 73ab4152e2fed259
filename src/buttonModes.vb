''' <summary>
''' Button modes normal, turbo and special, numbered 0 to 2.
''' </summary>
Public Enum buttonModes
    normal = 0
    turbo = 1
    special = 2
End Enum
