' Reads and writes a HID device's settings through HidLibrary by exchanging 33-byte reports. Each
' read method sends a report holding only a command byte, waits up to 200 ms for the reply, and
' copies reply bytes into Protected Friend fields. Each matching write method packs those same
' fields back at the same offsets behind a different command byte. Callers change the fields, or
' use the axis helpers, between a read and a write; a write sent without a prior read carries the
' fields' default zeros. USBMaximum4 repeats the whole protocol and adds a pulse settings block.
Imports System.Linq
Imports System.Text
Imports System.Math
Imports HidLibrary
''' <summary>
''' Holds one HidDevice reference plus a local copy of the board's settings; changing a field sends
''' nothing until the matching write method runs.
''' </summary>
Public Class USBMaximum
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Keeps the caller's HidDevice; with the parameterless constructor _myDev stays Nothing, so
    ''' the read, write and restore methods return False or MidaNexBoardModes.NULL until it is
    ''' assigned within the assembly.
    ''' </summary>
    Public Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub

    Protected Friend _myDev As HidDevice = Nothing
    ''' <summary>
    ''' These six encoder settings arrive in reply bytes 2 to 7 from readRotaryEncodersConfig and go
    ''' out at report bytes 2 to 7 from writeRotaryEncondersConfig, in this field order.
    ''' </summary>
    Protected Friend _ROT_ENC_COUNT As Byte
    Protected Friend _ROT_ENC_INITIAL_BUTTON_NMR As Byte
    Protected Friend _ROT_ENC_PRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_UNPRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_ANTIBOUNDS As Byte
    Protected Friend _ROT_ENC_MAX_ACCUM_COUNT As Byte
    ''' <summary>
    ''' Sends command &amp;H11 in an otherwise zeroed report; a failed write, a non-success read
    ''' status or any exception (including one from OpenDevice) returns False and leaves the six
    ''' fields unchanged.
    ''' </summary>
    Public Function readRotaryEncodersConfig() As Boolean

        If IsNothing(_myDev) Then Return False

        Try
            Dim hidData As HidDeviceData
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            ' Dim arr(32) gives 33 bytes, indices 0 to 32; byte 0 is the report ID and byte 1 the
            ' command.
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H11

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            _ROT_ENC_COUNT = hidData.Data(2)
            _ROT_ENC_INITIAL_BUTTON_NMR = hidData.Data(3)
            _ROT_ENC_PRESSED_LOOPS_COUNT = hidData.Data(4)
            _ROT_ENC_UNPRESSED_LOOPS_COUNT = hidData.Data(5)
            _ROT_ENC_ANTIBOUNDS = hidData.Data(6)
            _ROT_ENC_MAX_ACCUM_COUNT = hidData.Data(7)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The null check sits inside the Try, so every failure path here yields False rather than an
    ''' exception.
    ''' </summary>
    Public Function writeRotaryEncondersConfig() As Boolean

        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H10

            arr(2) = _ROT_ENC_COUNT
            arr(3) = _ROT_ENC_INITIAL_BUTTON_NMR
            arr(4) = _ROT_ENC_PRESSED_LOOPS_COUNT
            arr(5) = _ROT_ENC_UNPRESSED_LOOPS_COUNT
            arr(6) = _ROT_ENC_ANTIBOUNDS
            arr(7) = _ROT_ENC_MAX_ACCUM_COUNT
            ' The last byte is the command inverted as a check value: &H10 Xor &HFF = &HEF.
            arr(32) = arr(1) Xor &HFF

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Bit n-1 set means axis n is enabled, as setAxeEnabled and getAxeEnabled treat it; &amp;HFF
    ''' from RestoreFactorySettings enables all eight axes.
    ''' </summary>
    Protected Friend _axes_disabled As Byte
    ''' <summary>
    ''' Indices 0 to 7 travel to and from the device in report bytes 3 to 10; they count from 0,
    ''' while the enable bits count axes from 1.
    ''' </summary>
    Protected Friend _disabled_values(8) As Byte
    ''' <summary>
    ''' As the default property, instance(i) returns _disabled_values(i) with no bounds check, so an
    ''' out-of-range index throws IndexOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property getAxeDisabledValue(ByVal axeNumber As Integer) As Byte
        Get
            Return _disabled_values(axeNumber)
        End Get
    End Property
    ''' <summary>
    ''' Changes only the local mask until writeAxesInfo runs. Example: axeNumber 3 gives Pow(2, 2) =
    ''' 4, so enabling ORs in &amp;H04 and disabling ANDs with &amp;HFB; numbers above 8 are
    ''' ignored.
    ''' </summary>
    Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)
        If axeNumber > 8 Then Exit Sub

        Dim myBit As Byte
        myBit = Pow(2, axeNumber - 1)
        If enabled Then
            _axes_disabled = _axes_disabled Or myBit
        Else
            _axes_disabled = _axes_disabled And (myBit Xor &HFF)
        End If
    End Sub
    ''' <summary>
    ''' Tests the bit setAxeEnabled sets, e.g. axis 1 tests &amp;H01; the Byte result of the And
    ''' converts to Boolean, nonzero meaning True.
    ''' </summary>
    Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean
        If axeNumber > 8 Then Return False

        Dim myBit As Byte
        myBit = Pow(2, axeNumber - 1)
        If (_axes_disabled And myBit) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Indices at or above Count are ignored without error; only the local array changes until
    ''' writeAxesInfo sends it.
    ''' </summary>
    Public Sub setDisabledValue(ByVal axeNumber As Integer, ByVal value As Byte)
        If axeNumber < _disabled_values.Count Then
            _disabled_values(axeNumber) = value
        End If
    End Sub
    ''' <summary>
    ''' Returns the array itself, typed as Object, so edits made through it land in the same array
    ''' writeAxesInfo sends.
    ''' </summary>
    Public ReadOnly Property disabledValues()
        Get
            Return _disabled_values
        End Get
    End Property


    ''' <summary>
    ''' Command &amp;HF; reply byte 2 replaces the enable mask and bytes 3 to 10 replace disabled
    ''' values 0 to 7, the layout writeAxesInfo sends under command &amp;HE.
    ''' </summary>
    Public Function readAxesInfo() As Boolean

        If IsNothing(_myDev) Then Return False
        Try
            Dim arr(32) As Byte
            Dim hidData As HidDeviceData

            If IsNothing(_myDev) Then Return False

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &HF

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            _axes_disabled = hidData.Data(2)
            _disabled_values(0) = hidData.Data(3)
            _disabled_values(1) = hidData.Data(4)
            _disabled_values(2) = hidData.Data(5)
            _disabled_values(3) = hidData.Data(6)
            _disabled_values(4) = hidData.Data(7)
            _disabled_values(5) = hidData.Data(8)
            _disabled_values(6) = hidData.Data(9)
            _disabled_values(7) = hidData.Data(10)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sends the mask and values exactly as the fields hold them, so a prior readAxesInfo or
    ''' explicit set calls decide what the board stores.
    ''' </summary>
    Public Function writeAxesInfo() As Boolean
        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &HE
            arr(2) = _axes_disabled

            arr(3) = _disabled_values(0)
            arr(4) = _disabled_values(1)
            arr(5) = _disabled_values(2)
            arr(6) = _disabled_values(3)
            arr(7) = _disabled_values(4)
            arr(8) = _disabled_values(5)
            arr(9) = _disabled_values(6)
            arr(10) = _disabled_values(7)
            ' A fixed byte directly after the eight values; this write puts no inverted command in
            ' the last slot.
            arr(11) = &HA1


            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' _mode holds the last mode read or the one RestoreFactorySettings set; _POVsMode is filled
    ''' only by readBoardConfig; _versionInt stays 0 until a version is parsed.
    ''' </summary>
    Protected Friend _mode As USBMaximumModes
    Protected Friend _POVsMode As USBMaximumPOVModes
    Protected Friend _version As String
    Protected Friend _versionInt As Integer = 0
    ''' <summary>
    ''' Sends command &amp;H1A and returns reply byte 2 as a mode. A missing device or an exception
    ''' gives NULL, a failed write or unsuccessful read gives MODE_64_BUTTONS, and only a successful
    ''' reply updates _mode.
    ''' </summary>
    Public Function readBoardMode() As MidaNexBoardModes
        If IsNothing(_myDev) Then Return MidaNexBoardModes.NULL
        Try
            Dim hidData As HidDeviceData
            Dim arr(32) As Byte

            If IsNothing(_myDev) Then Return MidaNexBoardModes.MODE_64_BUTTONS

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &H1A  ' read Board Mode comand

            If Not _myDev.Write(arr) Then Return MidaNexBoardModes.MODE_64_BUTTONS
            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return MidaNexBoardModes.MODE_64_BUTTONS
            End If

            ' The raw byte is kept as a USBMaximumModes value and returned as the
            ' MidaNexBoardModes value with the same number.
            _mode = hidData.Data(2)
            Return CType(_mode, MidaNexBoardModes)
        Catch ex As Exception
        End Try
        Return MidaNexBoardModes.NULL
    End Function

    ''' <summary>
    ''' The inverted command (&amp;H19 Xor &amp;HFF = &amp;HE6) goes in byte 2 and the mode in byte
    ''' 3. _mode is not updated here, and a mode value above 255 overflows the Byte and ends in
    ''' False.
    ''' </summary>
    Public Function writeBoardMode(ByVal aMode As MidaNexBoardModes) As Boolean
        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H19  ' write Board Mode comand
            arr(2) = arr(1) Xor &HFF
            arr(3) = aMode

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Command &amp;H2; byte 2 of the reply carries the POV flag and bytes 30 to 32 a
    ''' three-character ASCII version. _POVsMode is set before the version is parsed, so a parse
    ''' failure returns False with the POV mode already changed.
    ''' </summary>
    Public Function readBoardConfig() As Boolean
        If IsNothing(_myDev) Then Return False
        Try

            Dim hidData As HidDeviceData
            Dim arr(32) As Byte

            If IsNothing(_myDev) Then Return False

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &H2  ' read Board Config comand

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            ' Any nonzero byte selects REMAP_TO_BUTTONS; writeBoardConfig sends the mode shifted
            ' into bit 5 and up, so a nonzero mode reads back as nonzero here.
            If (hidData.Data(2) And &HFF) Then   'need avoid zero for compatible with first version
                Me._POVsMode = USBMaximumPOVModes.REMAP_TO_BUTTONS
            Else
                Me._POVsMode = USBMaximumPOVModes.DO_NOT_REMAP

            End If

            _version = Encoding.ASCII.GetString(hidData.Data, 30, 3)
            ' The first character is taken as hundreds and the third as units, and the middle one
            ' adds tens unless it is a dot: "1.5" gives 100 + 5 = 105, "123" gives 100 + 3 + 20 =
            ' 123. A non-digit makes Integer.Parse throw, which returns False.
            _versionInt = Integer.Parse(_version.Substring(0, 1)) * 100 + Integer.Parse(_version.Substring(2, 1))

            If _version.Substring(1, 1) <> "." Then
                _versionInt = _versionInt + Integer.Parse(_version.Substring(1, 1)) * 10
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Command &amp;H1 with check byte &amp;HFE in the last slot, which is &amp;H01 Xor &amp;HFF.
    ''' </summary>
    Public Function writeBoardConfig(ByVal aPOVsMode As USBMaximumPOVModes) As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H1  ' write Board Config comand
            arr(32) = &HFE
            ' The mode's numeric value times &H20 shifts it into bit 5 and up: 1 becomes &H20, and
            ' 8 or more overflows the Byte so the Catch returns False.
            arr(2) += aPOVsMode * &H20

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Only closes an open device and keeps the reference; any later read or write reopens it.
    ''' </summary>
    Public Sub Close()
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub

    ''' <summary>
    ''' Resets the fields to all axes enabled, zero disabled values and 128-button mode, then writes
    ''' mode, POV config and axes in that order, stopping at the first failed write without undoing
    ''' earlier ones. The fields must be reset before writeAxesInfo because it sends them as they
    ''' stand. OpenDevice here is outside any Try, so its exception reaches the caller.
    ''' </summary>
    Public Function RestoreFactorySettings() As Boolean
        If IsNothing(_myDev) Then Return False
        If Not _myDev.IsOpen Then
            _myDev.OpenDevice()
        End If

        _axes_disabled = &HFF

        For i As Integer = 0 To _disabled_values.Length - 1
            _disabled_values(i) = 0
        Next

        _mode = USBMaximumModes.MODE_128_BUTTONS

        If Not writeBoardMode(MidaNexBoardModes.MODE_128_BUTTONS) Then Return False
        If Not writeBoardConfig(USBMaximumPOVModes.DO_NOT_REMAP) Then Return False
        If Not writeAxesInfo() Then Return False
        Return True
    End Function
End Class


''' <summary>
''' Uses the same command bytes and report layouts as USBMaximum and adds pulse settings; the two
''' classes share no base type, so a protocol change must be made in both.
''' </summary>
Public Class USBMaximum4

    Protected Friend _myDev As HidDevice = Nothing

    Public Sub New()
    End Sub
    Public Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub


    Protected Friend _ROT_ENC_COUNT As Byte
    Protected Friend _ROT_ENC_INITIAL_BUTTON_NMR As Byte
    Protected Friend _ROT_ENC_PRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_UNPRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_ANTIBOUNDS As Byte
    Protected Friend _ROT_ENC_MAX_ACCUM_COUNT As Byte
    ''' <summary>
    ''' Command &amp;H11; reply bytes 2 to 7 fill the six encoder fields only on a successful read,
    ''' and any failure or exception gives False.
    ''' </summary>
    Public Function readRotaryEncodersConfig() As Boolean

        If IsNothing(_myDev) Then Return False
        Try
            Dim hidData As HidDeviceData
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H11  ' read comand

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            _ROT_ENC_COUNT = hidData.Data(2)
            _ROT_ENC_INITIAL_BUTTON_NMR = hidData.Data(3)
            _ROT_ENC_PRESSED_LOOPS_COUNT = hidData.Data(4)
            _ROT_ENC_UNPRESSED_LOOPS_COUNT = hidData.Data(5)
            _ROT_ENC_ANTIBOUNDS = hidData.Data(6)
            _ROT_ENC_MAX_ACCUM_COUNT = hidData.Data(7)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Function writeRotaryEncondersConfig() As Boolean

        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H10

            arr(2) = _ROT_ENC_COUNT
            arr(3) = _ROT_ENC_INITIAL_BUTTON_NMR
            arr(4) = _ROT_ENC_PRESSED_LOOPS_COUNT
            arr(5) = _ROT_ENC_UNPRESSED_LOOPS_COUNT
            arr(6) = _ROT_ENC_ANTIBOUNDS
            arr(7) = _ROT_ENC_MAX_ACCUM_COUNT
            ' Check byte as in USBMaximum: &H10 Xor &HFF = &HEF.
            arr(32) = arr(1) Xor &HFF

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function


    ''' <summary>
    ''' Set bit n-1 means axis n is enabled; indices 0 to 7 of _disabled_values map to report bytes
    ''' 3 to 10.
    ''' </summary>
    Protected Friend _axes_disabled As Byte
    Protected Friend _disabled_values(8) As Byte
    Default Public ReadOnly Property getAxeDisabledValue(ByVal axeNumber As Integer) As Byte
        Get
            Return _disabled_values(axeNumber)
        End Get
    End Property
    ''' <summary>
    ''' Axis numbers count from 1: axis 3 uses mask 4, and numbers above 8 are ignored.
    ''' </summary>
    Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)
        If axeNumber > 8 Then Exit Sub

        Dim myBit As Byte
        myBit = Pow(2, axeNumber - 1)
        If enabled Then
            _axes_disabled = _axes_disabled Or myBit
        Else
            _axes_disabled = _axes_disabled And (myBit Xor &HFF)
        End If
    End Sub
    Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean
        If axeNumber > 8 Then Return False

        Dim myBit As Byte
        myBit = Pow(2, axeNumber - 1)
        If (_axes_disabled And myBit) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub setDisabledValue(ByVal axeNumber As Integer, ByVal value As Byte)
        If axeNumber < _disabled_values.Count Then
            _disabled_values(axeNumber) = value
        End If
    End Sub
    Public ReadOnly Property disabledValues()
        Get
            Return _disabled_values
        End Get
    End Property


    Public Function readAxesInfo() As Boolean

        If IsNothing(_myDev) Then Return False
        Try
            Dim arr(32) As Byte
            Dim hidData As HidDeviceData

            If IsNothing(_myDev) Then Return False

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &HF

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            _axes_disabled = hidData.Data(2)
            _disabled_values(0) = hidData.Data(3)
            _disabled_values(1) = hidData.Data(4)
            _disabled_values(2) = hidData.Data(5)
            _disabled_values(3) = hidData.Data(6)
            _disabled_values(4) = hidData.Data(7)
            _disabled_values(5) = hidData.Data(8)
            _disabled_values(6) = hidData.Data(9)
            _disabled_values(7) = hidData.Data(10)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Function writeAxesInfo() As Boolean
        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &HE
            arr(2) = _axes_disabled

            arr(3) = _disabled_values(0)
            arr(4) = _disabled_values(1)
            arr(5) = _disabled_values(2)
            arr(6) = _disabled_values(3)
            arr(7) = _disabled_values(4)
            arr(8) = _disabled_values(5)
            arr(9) = _disabled_values(6)
            arr(10) = _disabled_values(7)
            arr(11) = &HA1


            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    Protected Friend _mode As USBMaximumModes
    Protected Friend _POVsMode As USBMaximumPOVModes
    Protected Friend _version As String
    Protected Friend _versionInt As Integer = 0
    ''' <summary>
    ''' A missing device or an exception gives NULL, while a failed write or read gives
    ''' MODE_64_BUTTONS; _mode changes only on a successful reply.
    ''' </summary>
    Public Function readBoardMode() As MidaNexBoardModes
        If IsNothing(_myDev) Then Return MidaNexBoardModes.NULL
        Try
            Dim hidData As HidDeviceData
            Dim arr(32) As Byte

            If IsNothing(_myDev) Then Return MidaNexBoardModes.MODE_64_BUTTONS

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &H1A  ' read Board Mode comand

            If Not _myDev.Write(arr) Then Return MidaNexBoardModes.MODE_64_BUTTONS
            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return MidaNexBoardModes.MODE_64_BUTTONS
            End If

            _mode = hidData.Data(2)
            Return CType(_mode, MidaNexBoardModes)

        Catch ex As Exception
        End Try
        Return MidaNexBoardModes.NULL
    End Function

    Public Function writeBoardMode(ByVal aMode As MidaNexBoardModes) As Boolean
        Try

            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If


            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H19  ' write Board Mode comand
            arr(2) = arr(1) Xor &HFF
            arr(3) = aMode

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' POV mode is set from byte 2 before the version at bytes 30 to 32 is parsed, so a parse
    ''' failure still leaves the new POV mode.
    ''' </summary>
    Public Function readBoardConfig() As Boolean
        If IsNothing(_myDev) Then Return False
        Try

            Dim hidData As HidDeviceData
            Dim arr(32) As Byte

            If IsNothing(_myDev) Then Return False

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &H2  ' read Board Config comand

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            If (hidData.Data(2) And &HFF) Then   'need avoid zero for compatible with first version
                Me._POVsMode = USBMaximumPOVModes.REMAP_TO_BUTTONS
            Else
                Me._POVsMode = USBMaximumPOVModes.DO_NOT_REMAP

            End If

            _version = Encoding.ASCII.GetString(hidData.Data, 30, 3)
            ' Same arithmetic as USBMaximum: "2.1" gives 200 + 1 = 201.
            _versionInt = Integer.Parse(_version.Substring(0, 1)) * 100 + Integer.Parse(_version.Substring(2, 1))

            If _version.Substring(1, 1) <> "." Then
                _versionInt = _versionInt + Integer.Parse(_version.Substring(1, 1)) * 10
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Function writeBoardConfig(ByVal aPOVsMode As USBMaximumPOVModes) As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H1  ' write Board Config comand
            arr(32) = &HFE
            ' Mode value times &H20; values of 8 or more overflow the Byte and return False.
            arr(2) += aPOVsMode * &H20

            If Not _myDev.Write(arr) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' _pulse_delay maps to report byte 2 and _pulse_enable entries 0 to 15 to bytes 3 to 18, the
    ''' same in both directions.
    ''' </summary>
    Protected Friend _pulse_delay As Byte
    Protected Friend _pulse_enable(16) As Byte
    ''' <summary>
    ''' Command &amp;H1C; a failed write or an unsuccessful read within 200 ms returns False and
    ''' leaves the pulse fields unchanged.
    ''' </summary>
    Public Function readPulsesConfig() As Boolean

        If IsNothing(_myDev) Then Return False

        Try
            Dim hidData As HidDeviceData

            Dim arr(32) As Byte

            If IsNothing(_myDev) Then Return False

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            arr(0) = 0
            arr(1) = &H1C

            If Not _myDev.Write(arr) Then Return False

            hidData = _myDev.Read(200)
            If hidData.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            _pulse_delay = hidData.Data(2)

            ' &HF is 15, so sixteen entries are copied from reply bytes &H3 + i, i.e. 3 to 18.
            For i As Integer = 0 To &HF
                _pulse_enable(i) = hidData.Data(&H3 + i)
            Next

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Command &amp;H1B; sends the delay and all sixteen enable bytes as currently held, so
    ''' readPulsesConfig should run first to avoid sending zeros.
    ''' </summary>
    Public Function writePulsesConfig() As Boolean


        Try
            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            Dim arr(32) As Byte
            arr(0) = 0
            arr(1) = &H1B

            ' Index &H20 is the last slot, 32; &HE4 equals &H1B Xor &HFF, the same
            ' inverted-command check the other writes use.
            arr(&H20) = &HE4
            arr(2) = _pulse_delay
            For i As Integer = 0 To &HF
                arr(&H3 + i) = _pulse_enable(i)
            Next

            If Not _myDev.Write(arr) Then Return False


        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Sub Close()
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub

    ''' <summary>
    ''' Same reset and write order as USBMaximum; the pulse and encoder fields are neither reset nor
    ''' written.
    ''' </summary>
    Public Function RestoreFactorySettings() As Boolean
        If IsNothing(_myDev) Then Return False
        If Not _myDev.IsOpen Then
            _myDev.OpenDevice()
        End If

        _axes_disabled = &HFF

        For i As Integer = 0 To _disabled_values.Length - 1
            _disabled_values(i) = 0
        Next

        _mode = USBMaximumModes.MODE_128_BUTTONS

        If Not writeBoardMode(MidaNexBoardModes.MODE_128_BUTTONS) Then Return False
        If Not writeBoardConfig(USBMaximumPOVModes.DO_NOT_REMAP) Then Return False
        If Not writeAxesInfo() Then Return False
        Return True
    End Function
End Class
