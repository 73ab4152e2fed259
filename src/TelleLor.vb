''' <summary>
''' Request command codes for the device; an unnumbered member takes the previous value plus one, so
''' REQUEST_CONFIG_WRITE is &amp;H91 and REQUEST_CONFIG_STORE is &amp;H92.
''' </summary>
Public Enum TelleLorATSAMCMD
    REQUEST_CONFIG_READ = &H90
    REQUEST_CONFIG_WRITE
    REQUEST_CONFIG_STORE
    REQUEST_INPUTS_READ = &HA0
    REQUEST_ENTER_BOOTLOADER = &HF0
End Enum

''' <summary>
''' Holds eight Boolean configuration flags, each False in a new instance.
''' </summary>
Public Structure devConfATSAM
    Public player1AutoFireOn As Boolean
    Public player2AutoFireOn As Boolean
    Public keyboardEnabled As Boolean
    Public joystick1Enabled As Boolean
    Public joystick2Enabled As Boolean
    Public allowAutoFireChange As Boolean
    Public mapP1POV2Analog As Boolean
    Public mapP2POV2Analog As Boolean
End Structure
