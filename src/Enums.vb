''' <summary>
''' Defines byte-sized command codes for configuring USB input boards, along with device and board
''' mode selectors, keyboard modifier bit masks and a bit-order map of two-player inputs.
''' USBMiniJoyCMD and TelleLorCMD agree on codes 0 to 15 and on reset 127, but they disagree at 16
''' and 17, where one means rotary encoder config and the other shift keycodes. TelleLorCMD extends
''' the set up to 30 with shift keycodes, board mode, pulse config and input queries. Each modifier
''' member is a single bit, so one modifier byte holds any combination joined with Or.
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
    CMD_RESET = 127
End Enum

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
    ''' <summary>
    ''' These three names reuse the values 1, 2 and 2, so they are aliases of the config commands.
    ''' Turning a byte back into a name with ToString gives only one of the names that share its
    ''' value.
    ''' </summary>
    CMD_SET_CONFIG1 = 1
    CMD_GET_CONFIG1 = 2
    CMD_GET_ALTERED_PARAMS = 2
    CMD_GET_JOY_AXIS = 29
    CMD_GET_MOUSE_DIRECTIONS = 30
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

Public Enum TelleLorSLCMD
    ''' <summary>
    ''' Read, write and store form the consecutive run 144 to 146 (&amp;H90 to &amp;H92), and
    ''' reading inputs is 160 (&amp;HA0).
    ''' </summary>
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

Public Enum modifiers
    none = 0
End Enum

''' <summary>
''' NULL (-1) marks that no board mode is set; 0 and 1 match the values in USBMaximumModes.
''' </summary>
Public Enum MidaNexBoardModes
    NULL = -1
    MODE_64_BUTTONS = 0
    MODE_128_BUTTONS = 1
End Enum

''' <summary>
''' Keyboard modifier bits, as ViewKeyboard and USBMiniKeyv3View write them.
''' </summary>
Public Enum TelleLorModifier As Byte
    ''' <summary>
    ''' For example, left ctrl plus right shift is &amp;H1 Or &amp;H20 = &amp;H21.
    ''' </summary>
    USB_PUZZLE_CTRL_L = &H1
    USB_PUZZLE_SHIFT_L = &H2
    USB_PUZZLE_ALT_L = &H4
    USB_PUZZLE_GUI_L = &H8
    USB_PUZZLE_CTRL_R = &H10
    USB_PUZZLE_SHIFT_R = &H20
    USB_PUZZLE_ALT_R = &H40
    USB_PUZZLE_GUI_R = &H80
End Enum

''' <summary>
''' Uses the same eight bit values as TelleLorModifier under other names, so one modifier byte is
''' valid for either enum.
''' </summary>
Public Enum TelleLorKeyboardModifier As Byte
    USB_LEFT_CTRL = &H1
    USB_LEFT_SHIFT = &H2
    USB_LEFT_ALT = &H4
    USB_LEFT_GUI = &H8
    USB_RIGHT_CTRL = &H10
    USB_RIGHT_SHIFT = &H20
    USB_RIGHT_ALT = &H40
    USB_RIGHT_GUI = &H80
End Enum

''' <summary>
''' Button indices in the bit order of telleLor4PDeserializer.
''' </summary>
Public Enum buttonMap
    ''' <summary>
    ''' Player 2 indices are the player 1 indices plus 8, e.g. p2_left 10 = p1_left 2 + 8; a
    ''' button's bit in a 16-bit mask is 1 shifted left by its value.
    ''' </summary>
    p1_up = 0
    p1_down = 1
    p1_left = 2
    p1_right = 3
    p1_retrode_btn0 = 4
    p1_retrode_btn1 = 5
    p1_retrode_btn2 = 6
    p1_retrode_btn3 = 7
    p2_up = 8
    p2_down = 9
    p2_left = 10
    p2_right = 11
    p2_retrode_btn0 = 12
    p2_retrode_btn1 = 13
    p2_retrode_btn2 = 14
    p2_retrode_btn3 = 15
End Enum
