''' <summary>
''' Colors for drawing a button: disabled colors per mode, and unpressed and pressed colors for the
''' normal, turbo and special modes.
''' </summary>
Public Structure buttonColors
    Public disabled As Color
    Public turboDisabled As Color
    Public turboEnabled As Color
    Public specialDisabled As Color
    Public specialEnabled As Color
    Public normalUnpressed As Color
    Public normalPressed As Color
    Public turboUnpressed As Color
    Public turboPressed As Color
    Public specialUnpressed As Color
    Public specialPressed As Color
End Structure
