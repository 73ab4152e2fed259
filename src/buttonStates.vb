''' <summary>
''' Each value is the buttonModes value times two, plus one when pressed.
''' </summary>
Public Enum buttonStates
    normalUnpressed = 0
    normalPressed = 1
    turboUnpressed = 2
    turboPressed = 3
    specialUnpressed = 4
    specialPressed = 5
End Enum
