''' <summary>
''' Holds one key mapping: a modifier byte, a key code, an active flag, and a second modifier and
''' code for the shifted case. Only _keyCode affects keyString.
''' </summary>
Public Class keyValue4
    ''' <summary>
    ''' Stored and returned unchanged by modifierMode. Like every field here it is Protected Friend,
    ''' so subclasses and other code in the same assembly can write it directly without going
    ''' through the property.
    ''' </summary>
    Protected Friend _modifierMode As Byte = 0
    Protected Friend _keyCode As Byte = 0
    ''' <summary>
    ''' Starts False, so a new entry reads back 0 through the active property until it is set.
    ''' </summary>
    Protected Friend _active As Boolean = False
    ''' <summary>
    ''' This field and _shiftKeyCode only pass through their properties. Nothing in the class reads
    ''' them when it builds a label.
    ''' </summary>
    Protected Friend _modifierShiftMode As Byte = 0
    Protected Friend _shiftKeyCode As Byte = 0
    ''' <summary>
    ''' When True, keyString skips the 0xC0–0xCF names, and those codes then come back as Nothing.
    ''' Only the property setter changes it.
    ''' </summary>
    Protected Friend _noMultimediaKeys As Boolean = False

    ''' <summary>
    ''' Leaves every field at its default. _keyCode is 0, so keyString reads "NONE", and active
    ''' reads 0.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' noMultimediaKeys is not set here and stays False, so media names are shown by default.
    ''' </summary>
    Sub New(ByVal modifierMode As Byte, ByVal keyCode As Byte, ByVal active As Boolean, ByVal modifierShiftMode As Byte, ByVal shiftKeyCode As Byte)
        ' Each argument is copied straight into its field with no range check. The assignments do
        ' not depend on each other, so their order does not matter.
        _active = active
        _modifierMode = modifierMode
        _keyCode = keyCode
        _modifierShiftMode = modifierShiftMode
        _shiftKeyCode = shiftKeyCode
    End Sub

    ''' <summary>
    ''' A plain pass-through. Any byte is stored and nothing in the class interprets it.
    ''' </summary>
    Public Property modifierMode() As Byte
        Get
            Return _modifierMode
        End Get
        Set(ByVal value As Byte)
            _modifierMode = value
        End Set
    End Property

    ''' <summary>
    ''' Any byte is accepted. Values without a name only show up later, when keyString returns
    ''' Nothing.
    ''' </summary>
    Public Property keyCode() As Byte
        Get
            Return _keyCode
        End Get
        Set(ByVal value As Byte)
            _keyCode = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is stored as a Boolean but exposed as a Byte. Setting any nonzero value stores
    ''' True. CByte(True) is 255 in Visual Basic, so writing 1 reads back as 255 and writing 0 reads
    ''' back as 0.
    ''' </summary>
    Public Property active() As Byte
        Get
            Return CByte(_active)
        End Get
        Set(ByVal value As Byte)
            ' A read-modify-write is stable: writing back the 255 read from the getter stores True
            ' again. Writing 0 is the only way to clear the flag.
            _active = If((value <> 0), True, False)
        End Set
    End Property

    ''' <summary>
    ''' Kept and returned as given. keyString ignores it, and it ignores shiftKeyCode too.
    ''' </summary>
    Public Property modifierShiftMode() As Byte
        Get
            Return _modifierShiftMode
        End Get
        Set(ByVal value As Byte)
            _modifierShiftMode = value
        End Set
    End Property

    Public Property shiftKeyCode() As Byte
        Get
            Return _shiftKeyCode
        End Get
        Set(ByVal value As Byte)
            _shiftKeyCode = value
        End Set
    End Property

    ''' <summary>
    ''' keyString reads this through the property on every access. Toggling it changes the result
    ''' for 0xC0–0xCF immediately, with no cached label to refresh.
    ''' </summary>
    Public Property noMultimediaKeys() As Boolean
        Get
            Return _noMultimediaKeys
        End Get
        Set(ByVal value As Boolean)
            _noMultimediaKeys = value
        End Set
    End Property

    ''' <summary>
    ''' Codes 0x00–0x73 and 0xE0–0xE7 follow the USB HID keyboard usage numbering. Every If returns
    ''' at once, so the first match wins. Any code not listed gives back Nothing. That includes
    ''' 0x01–0x03, 0x74–0xBF, 0xD0–0xDF and 0xE8–0xFF.
    ''' </summary>
    Public ReadOnly Property keyString() As String
        Get
            ' Zero means no key is assigned to this entry.
            If _keyCode = &H0 Then Return "NONE"
            '// Letters
            If _keyCode = &H4 Then Return "A"
            ' Letters are consecutive, so a letter's code is 0x04 plus its alphabet index. For
            ' example, M is index 12, giving 0x04 + 12 = 0x10, which matches the check for "M".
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
            '// Numbers
            If _keyCode = &H1E Then Return "1"
            ' Digits 1–9 run from 0x1E to 0x26, and "0" comes after "9" at 0x27, not before "1".
            ' So digit n (1–9) is 0x1D + n, for example 5 is 0x1D + 5 = 0x22.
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
            ' Punctuation labels hold both the unshifted and the shifted character in one string.
            ' For example, 0x2D gives "-_" and 0x38 gives "/?". Entries 0x32 and 0x35 both end in
            ' "~".
            If _keyCode = &H2D Then Return "-_"
            If _keyCode = &H2E Then Return "=+"
            If _keyCode = &H2F Then Return "[{"
            If _keyCode = &H30 Then Return "]}"
            If _keyCode = &H31 Then Return "\|"
            If _keyCode = &H32 Then Return "#~"
            If _keyCode = &H33 Then Return ";:"
            ' Inside a Visual Basic string literal a doubled quote stands for one quote character.
            ' This returns a two-character string: an apostrophe followed by a double quote.
            If _keyCode = &H34 Then Return "'"""
            If _keyCode = &H35 Then Return "`~"
            If _keyCode = &H36 Then Return ",<"
            If _keyCode = &H37 Then Return ".>"
            If _keyCode = &H38 Then Return "/?"
            If _keyCode = &H39 Then Return "CAPS LOCK"
            ' F1–F12 are consecutive, so Fn is 0x39 + n. For example, F12 is 0x39 + 12 = 0x45.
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
            ' The keypad block runs 0x54–0x63. Numbered keypad labels carry both the digit and the
            ' navigation name of the same key, such as "KEYPAD 4 LEFT" for 0x5C.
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
            ' F13–F24 form a second consecutive run after the gap at 0x64–0x67. Fn is 0x5B + n
            ' here, for example F13 is 0x5B + 13 = 0x68 and F24 is 0x5B + 24 = 0x73.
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
            '// Multimedia keys
            If Not noMultimediaKeys Then
                ' Reached only while noMultimediaKeys is False. With it True, a code such as 0xC1
                ' skips this block, matches none of the 0xE0–0xE7 checks, and ends at Return
                ' Nothing.
                If _keyCode = &HC0 Then Return "VOLUME MUTE"
                If _keyCode = &HC1 Then Return "VOLUME UP"
                If _keyCode = &HC2 Then Return "VOLUME DOWN"
                If _keyCode = &HC3 Then Return "PLAY/PAUSE"
                If _keyCode = &HC4 Then Return "STOP"
                If _keyCode = &HC5 Then Return "PREVIOUS TRACK"
                If _keyCode = &HC6 Then Return "NEXT TRACK"
                If _keyCode = &HC7 Then Return "E-MAIL"
                If _keyCode = &HC8 Then Return "CALCULATOR"
                If _keyCode = &HC9 Then Return "WWW SEARCH"
                If _keyCode = &HCA Then Return "WWW HOME"
                If _keyCode = &HCB Then Return "WWW FAVORITES"
                If _keyCode = &HCC Then Return "WWW REFRESH"
                If _keyCode = &HCD Then Return "WWW STOP"
                If _keyCode = &HCE Then Return "WWW FORWARD"
                If _keyCode = &HCF Then Return "WWW BACK"
            End If
            ' These eight checks sit outside the multimedia block, so they apply whatever
            ' noMultimediaKeys holds. They follow the order left Control, Shift, Alt, GUI, then
            ' the right-hand four.
            If _keyCode = &HE0 Then Return "ALTERNATIVE LEFT CONTROL"
            If _keyCode = &HE1 Then Return "ALTERNATIVE LEFT SHIFT"
            If _keyCode = &HE2 Then Return "ALTERNATIVE LEFT ALT"
            If _keyCode = &HE3 Then Return "ALTERNATIVE LEFT GUI"
            If _keyCode = &HE4 Then Return "ALTERNATIVE RIGHT CONTROL"
            If _keyCode = &HE5 Then Return "ALTERNATIVE RIGHT SHIFT"
            If _keyCode = &HE6 Then Return "ALTERNATIVE RIGHT ALT"
            If _keyCode = &HE7 Then Return "ALTERNATIVE RIGHT GUI"
            ' Reached for any code with no label, and for 0xC0–0xCF when noMultimediaKeys is True.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for unmapped codes. A caller that shows this text gets no label for those
    ''' codes.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Rebuilt from _keyCode on each call, so it reflects the current code. For example, after
        ' keyCode is set to 0x28 this returns "ENTER".
        Return keyString
    End Function


End Class
