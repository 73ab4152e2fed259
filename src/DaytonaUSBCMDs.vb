''' <summary>
''' Command codes 2 and 3 set or get the Daytona shift configuration.
''' </summary>
Public Enum DaytonaUSBCMDs
    CMD_SET_CFG_DAYTONA_SHIFT = 2
    CMD_GET_CFG_DAYTONA_SHIFT = 3
End Enum
