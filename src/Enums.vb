''' <summary>
''' Values are the command bytes sent to the board, so renumbering changes what the device receives.
''' </summary>
Public Enum USBMiniJoyCMD As Byte
    CMD_IDENTIFY = 0
    CMD_SET_CONFIG = 1
    CMD_GET_CONFIG = 2
    CMD_SET_CONFIG2 = 3
    CMD_GET_CONFIG2 = 4
    CMD_SET_KEYCODES1 = 5
    CMD_GET_KEYCODES1 = 6
    CMD_SET_KEYCODES2 = 7
    CMD_GET_KEYCODES2 = 8
    CMD_SET_KEYCODES3 = 9
    CMD_GET_KEYCODES3 = 10
    CMD_SET_KEYCODES4 = 11
    CMD_GET_KEYCODES4 = 12
    CMD_SET_DEVICE_MODE = 13
    CMD_SET_CHAN_ENABLE = 14
    CMD_GET_CHAN_ENABLE = 15
    CMD_SET_ROT_ENC_CONFIG = 16
    CMD_GET_ROT_ENC_CONFIG = 17
    ''' <summary>
    ''' Reset sits apart from the numbered sequence.
    ''' </summary>
    CMD_RESET = 127
End Enum

''' <summary>
''' Codes 0 to 15 match USBMiniJoyCMD, but 16 and 17 mean shift keycodes here and rotary encoder
''' config there. Use the enum that belongs to the board.
''' </summary>
Public Enum TelleLorCMD As Byte
    CMD_IDENTIFY = 0
    CMD_SET_CONFIG = 1
    CMD_GET_CONFIG = 2
    CMD_SET_CONFIG2 = 3
    CMD_GET_CONFIG2 = 4
    CMD_SET_KEYCODES1 = 5
    CMD_GET_KEYCODES1 = 6
    CMD_SET_KEYCODES2 = 7
    CMD_GET_KEYCODES2 = 8
    CMD_SET_KEYCODES3 = 9
    CMD_GET_KEYCODES3 = 10
    CMD_SET_KEYCODES4 = 11
    CMD_GET_KEYCODES4 = 12
    CMD_SET_DEVICE_MODE = 13
    CMD_SET_CHAN_ENABLE = 14
    CMD_GET_CHAN_ENABLE = 15
    CMD_SET_SHIFT_KEYCODES1 = 16
    CMD_GET_SHIFT_KEYCODES1 = 17
    CMD_SET_SHIFT_KEYCODES2 = 18
    CMD_GET_SHIFT_KEYCODES2 = 19
    CMD_SET_SHIFT_KEYCODES3 = 20
    CMD_GET_SHIFT_KEYCODES3 = 21
    CMD_SET_SHIFT_KEYCODES4 = 22
    CMD_GET_SHIFT_KEYCODES4 = 23
    CMD_SET_SHIFT_KEY = 24
    CMD_SET_BOARD_MODE = 25
    CMD_GET_BOARD_MODE = 26
    CMD_SET_PULSE_CONFIG = 27
    CMD_GET_PULSE_CONFIG = 28
    CMD_RESET = 127
End Enum


Public Enum TelleLorPlusDeviceMode
    DEVICE_MODE_JOYSTICK = 0
    DEVICE_MODE_HYBRID = 1
End Enum

Public Enum TelleLorDeviceMode
    DEVICE_MODE_JOYSTICK = 0
    DEVICE_MODE_HYBRID = 1
End Enum

''' <summary>
''' Config requests are 144 to 146 and the input read is 160. All fit in one byte.
''' </summary>
Public Enum TelleLorSLCMD
    REQUEST_CONFIG_READ = 144
    REQUEST_CONFIG_WRITE = 145
    REQUEST_CONFIG_STORE = 146
    REQUEST_INPUTS_READ = 160
End Enum

Public Enum USBMaximumModes
    MODE_64_BUTTONS = 0
    MODE_128_BUTTONS = 1
End Enum

Public Enum USBMaximumPOVModes
    DO_NOT_REMAP = 0
    REMAP_TO_BUTTONS = 1
End Enum

Public Enum MidaNexBoardModes
    MODE_64_BUTTONS = 0
    MODE_128_BUTTONS = 1
End Enum
