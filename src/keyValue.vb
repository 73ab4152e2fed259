''' <summary>
''' Holds one key event as a pair of bytes, a modifier flag and a key code, and turns the pair into
''' a readable key name. The constructors and the read-write properties only store the bytes, while
''' keyString reads them each time it is called, so changing either property changes the name it
''' returns. The modifier byte works as a switch: any nonzero value makes the key code be read as a
''' single modifier bit, and zero makes it be read as the code of an ordinary key. ToString forwards
''' to keyString, so a pair with no matching name gives Nothing there as well.
''' </summary>
Public Class keyValue
    ''' <summary>
    ''' Any nonzero value selects the modifier table in keyString, and the exact value is never
    ''' examined beyond that. Protected Friend lets derived types and the rest of the assembly set
    ''' it without going through the property.
    ''' </summary>
    Protected Friend _modifierMode As Byte = &H0
    ''' <summary>
    ''' Read either as one modifier bit or as an ordinary key code, depending on _modifierMode. The
    ''' default of zero has no name in either table.
    ''' </summary>
    Protected Friend _keyCode As Byte = &H0

    ''' <summary>
    ''' Leaves both bytes at zero, so keyString returns Nothing until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores both bytes without checking them, so an unmapped combination only shows up later,
    ''' when keyString returns Nothing.
    ''' </summary>
    Public Sub New(ModifierMode As Byte, keyCode As Byte)

        _modifierMode = ModifierMode
        _keyCode = keyCode

    End Sub

    ''' <summary>
    ''' Passes straight through to the field with no validation, and keyString picks up the new
    ''' value the next time it is read.
    ''' </summary>
    Public Property modifierMode As Byte
        Get
            Return _modifierMode
        End Get
        Set(value As Byte)
            _modifierMode = value
        End Set
    End Property

    Public Property keyCode As Byte
        Get
            Return _keyCode
        End Get
        Set(value As Byte)
            _keyCode = value
        End Set
    End Property

    'Source : https://source.android.com/devices/input/keyboard-devices.html
    Public ReadOnly Property keyString As String
        Get
            ' Example: modifierMode 1 with keyCode &H4 gives "LEFT_ALT", but modifierMode 0 with
            ' the same keyCode &H4 gives "A". The same code therefore means a different key in
            ' each branch.
            If _modifierMode <> &H0 Then
                ' Each test matches exactly one bit. A code holding two modifiers at once, such as
                ' &H3 for both left CTRL and left SHIFT, matches none of the eight tests and falls
                ' through.
                If _keyCode = &H1 Then Return "LEFT_CTRL"
                If _keyCode = &H2 Then Return "LEFT_SHIFT"
                If _keyCode = &H4 Then Return "LEFT_ALT"
                If _keyCode = &H8 Then Return "LEFT_GUI"
                If _keyCode = &H10 Then Return "RIGHT_CTRL"
                If _keyCode = &H20 Then Return "RIGHT_SHIFT"
                If _keyCode = &H40 Then Return "RIGHT_ALT"
                If _keyCode = &H80 Then Return "RIGHT_GUI"
                ' Reached for zero or for any code with more than one bit set. Callers get Nothing
                ' here, not an empty string.
                Return Nothing
            Else
                ' Codes below &H4 have no entry and fall through to the final Nothing. Each value
                ' appears only once, so the order of the tests does not change the result.
                If _keyCode = &H4 Then Return "A"
                If _keyCode = &H5 Then Return "B"
                If _keyCode = &H6 Then Return "C"
                If _keyCode = &H7 Then Return "D"
                If _keyCode = &H8 Then Return "E"
                If _keyCode = &H9 Then Return "F"
                If _keyCode = &HA Then Return "G"
                If _keyCode = &HB Then Return "H"
                If _keyCode = &HC Then Return "I"
                If _keyCode = &HD Then Return "J"
                If _keyCode = &HE Then Return "K"
                If _keyCode = &HF Then Return "L"
                If _keyCode = &H10 Then Return "M"
                If _keyCode = &H11 Then Return "N"
                If _keyCode = &H12 Then Return "O"
                If _keyCode = &H13 Then Return "P"
                If _keyCode = &H14 Then Return "Q"
                If _keyCode = &H15 Then Return "R"
                If _keyCode = &H16 Then Return "S"
                If _keyCode = &H17 Then Return "T"
                If _keyCode = &H18 Then Return "U"
                If _keyCode = &H19 Then Return "V"
                If _keyCode = &H1A Then Return "W"
                If _keyCode = &H1B Then Return "X"
                If _keyCode = &H1C Then Return "Y"
                If _keyCode = &H1D Then Return "Z"
                ' The digits run from 1 to 9 and then 0, so zero is &H27, not &H1E.
                If _keyCode = &H1E Then Return "1"
                If _keyCode = &H1F Then Return "2"
                If _keyCode = &H20 Then Return "3"
                If _keyCode = &H21 Then Return "4"
                If _keyCode = &H22 Then Return "5"
                If _keyCode = &H23 Then Return "6"
                If _keyCode = &H24 Then Return "7"
                If _keyCode = &H25 Then Return "8"
                If _keyCode = &H26 Then Return "9"
                If _keyCode = &H27 Then Return "0"
                If _keyCode = &H28 Then Return "ENTER"
                If _keyCode = &H29 Then Return "ESCAPE"
                If _keyCode = &H2A Then Return "BACKSPACE"
                If _keyCode = &H2B Then Return "TAB"
                If _keyCode = &H2C Then Return "SPACE"
                If _keyCode = &H2D Then Return "-_"
                If _keyCode = &H2E Then Return "=+"
                If _keyCode = &H2F Then Return "[{"
                If _keyCode = &H30 Then Return "]}"
                If _keyCode = &H31 Then Return "\|"
                ' &H32 has no entry between the backslash line and this one, so that code returns
                ' Nothing.
                If _keyCode = &H33 Then Return ";:"
                ' Chr(34) supplies the double quote, so the result is a single quote followed by a
                ' double quote.
                If _keyCode = &H34 Then Return "'" & Chr(34)
                If _keyCode = &H35 Then Return "`~"
                If _keyCode = &H36 Then Return ",<"
                If _keyCode = &H37 Then Return ".>"
                If _keyCode = &H38 Then Return "/?"
                If _keyCode = &H39 Then Return "CAPS LOCK"
                If _keyCode = &H3A Then Return "F1"
                If _keyCode = &H3B Then Return "F2"
                If _keyCode = &H3C Then Return "F3"
                If _keyCode = &H3D Then Return "F4"
                If _keyCode = &H3E Then Return "F5"
                If _keyCode = &H3F Then Return "F6"
                If _keyCode = &H40 Then Return "F7"
                If _keyCode = &H41 Then Return "F8"
                If _keyCode = &H42 Then Return "F9"
                If _keyCode = &H43 Then Return "F10"
                If _keyCode = &H44 Then Return "F11"
                If _keyCode = &H45 Then Return "F12"
                If _keyCode = &H46 Then Return "PRINT SCREEN"
                If _keyCode = &H47 Then Return "SCROLL LOCK"
                If _keyCode = &H48 Then Return "PAUSE"
                If _keyCode = &H49 Then Return "INSERT"
                If _keyCode = &H4A Then Return "HOME"
                If _keyCode = &H4B Then Return "PAGE UP"
                If _keyCode = &H4C Then Return "DELETE"
                If _keyCode = &H4D Then Return "END"
                If _keyCode = &H4E Then Return "PAGE DOWN"
                If _keyCode = &H4F Then Return "RIGHT ARROW"
                If _keyCode = &H50 Then Return "LEFT ARROW"
                If _keyCode = &H51 Then Return "DOWN ARROW"
                If _keyCode = &H52 Then Return "UP ARROW"
                If _keyCode = &H53 Then Return "NUMLOCK"
                If _keyCode = &H54 Then Return "KEYPAD /"
                If _keyCode = &H55 Then Return "KEYPAD *"
                If _keyCode = &H56 Then Return "KEYPAD -"
                If _keyCode = &H57 Then Return "KEYPAD +"
                If _keyCode = &H58 Then Return "KEYPAD ENTER"
                If _keyCode = &H59 Then Return "KEYPAD 1 END"
                If _keyCode = &H5A Then Return "KEYPAD 2 DOWN"
                If _keyCode = &H5B Then Return "KEYPAD 3 PGDN"
                If _keyCode = &H5C Then Return "KEYPAD 4 LEFT"
                If _keyCode = &H5D Then Return "KEYPAD 5"
                If _keyCode = &H5E Then Return "KEYPAD 6 RIGHT"
                If _keyCode = &H5F Then Return "KEYPAD 7 HOME"
                If _keyCode = &H60 Then Return "KEYPAD 8 UP"
                If _keyCode = &H61 Then Return "KEYPAD 9 PGUP"
                If _keyCode = &H62 Then Return "KEYPAD 0 INSERT"
                If _keyCode = &H63 Then Return "KEYPAD . DELETE"
                If _keyCode = &H64 Then Return "EUROPE 2"
                If _keyCode = &H65 Then Return "APP"
                If _keyCode = &H66 Then Return "KEYBOARD POWER"
                If _keyCode = &H67 Then Return "KEYBOARD ="
                If _keyCode = &H68 Then Return "F13"
                If _keyCode = &H69 Then Return "F14"
                If _keyCode = &H6A Then Return "F15"
                If _keyCode = &H6B Then Return "F16"
                If _keyCode = &H6C Then Return "F17"
                If _keyCode = &H6D Then Return "F18"
                If _keyCode = &H6E Then Return "F19"
                If _keyCode = &H6F Then Return "F20"
                If _keyCode = &H70 Then Return "F21"
                If _keyCode = &H71 Then Return "F22"
                If _keyCode = &H72 Then Return "F23"
                If _keyCode = &H73 Then Return "F24"

                ' Codes &H74 to &HDF have no entry and return Nothing. These eight codes name the
                ' modifiers as ordinary keys and are reached only when the modifier byte is zero;
                ' with a nonzero modifier byte, the same keys come from single bits instead.
                If _keyCode = &HE0 Then Return "ALTERNATIVE LEFT CONTROL"
                If _keyCode = &HE1 Then Return "ALTERNATIVE LEFT SHIFT"
                If _keyCode = &HE2 Then Return "ALTERNATIVE LEFT ALT"
                If _keyCode = &HE3 Then Return "ALTERNATIVE LEFT GUI"
                If _keyCode = &HE4 Then Return "ALTERNATIVE RIGHT CONTROL"
                If _keyCode = &HE5 Then Return "ALTERNATIVE RIGHT SHIFT"
                If _keyCode = &HE6 Then Return "ALTERNATIVE RIGHT ALT"
                If _keyCode = &HE7 Then Return "ALTERNATIVE RIGHT GUI"

                ' Also covers &HE8 to &HFF, along with every other code that has no entry in this
                ' branch.
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns keyString unchanged, so displaying or concatenating an unmapped pair sees Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return keyString
    End Function

End Class
