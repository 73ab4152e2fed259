''' <summary>
''' Holds plain settings records. devConf carries eight on/off device flags, and button2PSLConfig
''' carries one button's settings together with two separate key combinations.
''' </summary>
Public Structure devConf
    Public player1AutoFireOn As Boolean
    Public player2AutoFireOn As Boolean
    Public keyboardEnabled As Boolean
    Public joystick1Enabled As Boolean
    Public joystick2Enabled As Boolean
    Public allowAutoFireChange As Boolean
    Public mapP1POV2Analog As Boolean
    Public mapP2POV2Analog As Boolean

End Structure

Public Structure button2PSLConfig
    Public saveConfig As Boolean
    Public buttonNumber As Integer
    Public buttonName As String
    Public na_nc As Boolean
    Public joy_enabled As Boolean
    Public keyb_enabled As Boolean
    Public wakeup As Boolean
    Public autofire As Boolean
    ''' <summary>
    ''' keycode and shift_keycode each pair a modifier byte with a key byte; isShiftKey flags this
    ''' button itself.
    ''' </summary>
    Public keycode As keyCodeComb
    Public shift_keycode As keyCodeComb
    Public isShiftKey As Boolean
End Structure
