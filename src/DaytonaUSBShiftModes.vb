''' <summary>
''' Shift modes where bit 0 selects Daytona and bit 1 adds neutral mapping.
''' </summary>
Public Enum DaytonaUSBShiftModes
    MODE_NORMAL = 0
    MODE_DAYTONA = 1
    MODE_NORMAL_MAP_NEUTRAL = 2
    MODE_DAYTONA_MAP_NEUTRAL = 3
End Enum
