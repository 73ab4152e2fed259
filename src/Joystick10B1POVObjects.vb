''' <summary>
''' Groups a POV-to-analog remap flag, an array of buttons and one eight-way POV.
''' </summary>
Public Structure Joystick10B1POVObjects

    Public _RemapPOV2Analogs As BooleanVal
    Public _buttons() As DigitalButton
    Public _POV As POV8Way

End Structure
