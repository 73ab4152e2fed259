' Keeps a 157-byte device configuration image in the fields of devicePuzzle and moves it to and
' from a HID device in 32-byte reports. Each request carries a command byte, a start address and a
' byte count in Data(0..2), with any payload from Data(3). Replies use the same layout, and "OK"
' replies carry &H4F, &H4B at Data(3..4). SerializeConfigurationData and
' DeserializeConfigurationData convert between the fields and the image, and
' WriteConfigurationData serializes before it sends anything. Each write/read pair is bracketed by
' commInUseSet and commInUseClear around one flag shared by all instances.
Imports System
Imports System.Runtime.InteropServices

Imports HidLibrary

''' <summary>
''' Field array sizes match the byte ranges in the 157-byte image: wakeupkeys has 5 entries (bytes
''' 3–7), each button array has 4, and each keycode table has 64.
''' </summary>
Public Class TelleLorPlusATSAMDevice
    Protected Friend deviceConfig As devConfATSAM
    Protected Friend deviceDebouncingValue As Byte
    Protected Friend shift_key As Byte
    Protected Friend wakeupkeys(4) As Byte
    Protected Friend button_na_nc(3) As Byte
    Protected Friend button_joy_enabled(3) As Byte
    Protected Friend button_keyb_enabled(3) As Byte
    Protected Friend keyb_keycodes(63) As Byte
    Protected Friend keyb_shift_keycodes(63) As Byte
    Protected Friend autofire_config(3) As Byte
    ''' <summary>
    ''' Int16 because it fills two image bytes (152 high, 153 low). The other scalar fields take one
    ''' byte each.
    ''' </summary>
    Protected Friend autofire_pause_duration As Int16
    Protected Friend autofire_make_duration As Byte
    Protected Friend revision As Byte
    Protected Friend autofire_state As Boolean
End Class

Public Class TelleLor2PATSAM
    Protected Friend _myDev As HidDevice
    Protected Friend devicePuzzle As New TelleLor2PSLDevice
    ''' <summary>
    ''' Shared and untyped, so it is an Object holding a Boolean. It is one flag for every instance
    ''' in the process, and both constructors reset it to False for all of them.
    ''' </summary>
    Protected Friend Shared commInUse
    Public Sub New()
        _myDev = Nothing
        commInUse = False
    End Sub
    Public Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
        commInUse = False
    End Sub
    ''' <summary>
    ''' Used to manage USB Comm usage. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub commInUseSet()
        ' The flag is only cleared by commInUseClear, which every caller runs in a Finally, so a
        ' WriteReport or ReadReport that throws does not leave it set.
        If commInUse Then
            Console.WriteLine("Had to wait for USB Comm report")
        End If
        ' Spins without sleeping until another caller's Finally block clears the flag. Then it
        ' takes the flag for this caller.
        While commInUse
        End While
        commInUse = True

    End Sub
    ''' <summary>
    ''' Clear the commInUse flag
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub commInUseClear()
        commInUse = False
    End Sub
#Region "ATSAM Puzzle-specific stuff"

    ''' <summary>
    ''' Fills devicePuzzle from an image laid out as follows: byte 0 is flags, 1 is debounce, 2 is
    ''' shift key, 3–7 wake-up keys, 8–19 three 4-byte button tables, 20–83 and 84–147 keycode
    ''' tables, 148–151 autofire config, 152–153 pause duration, 154 make duration, 155 revision,
    ''' 156 autofire state. A shorter array throws inside the Try and returns False, and fields
    ''' before the failing index are already overwritten.
    ''' </summary>
    Public Function DeserializeConfigurationData(ByVal configArray As Byte()) As Boolean
        Try
            Dim _tmp As Int16
            Dim _tmpind As Integer
            Dim fbyte As Byte
            fbyte = configArray(0)
            ' Each flag is one bit of byte 0. For example, &H0C sets keyboardEnabled and
            ' joystick1Enabled and clears the other six flags.
            devicePuzzle.deviceConfig.player1AutoFireOn = (fbyte And &H1) <> 0
            devicePuzzle.deviceConfig.player2AutoFireOn = (fbyte And &H2) <> 0
            devicePuzzle.deviceConfig.keyboardEnabled = (fbyte And &H4) <> 0
            devicePuzzle.deviceConfig.joystick1Enabled = (fbyte And &H8) <> 0
            devicePuzzle.deviceConfig.joystick2Enabled = (fbyte And &H10) <> 0
            devicePuzzle.deviceConfig.allowAutoFireChange = (fbyte And &H20) <> 0
            devicePuzzle.deviceConfig.mapP1POV2Analog = (fbyte And &H40) <> 0
            devicePuzzle.deviceConfig.mapP2POV2Analog = (fbyte And &H80) <> 0
            devicePuzzle.deviceDebouncingValue = configArray(1)
            devicePuzzle.shift_key = configArray(2)
            'Next Byte.  3
            _tmpind = 0
            ' The loop variable walks image offsets while _tmpind walks the target array from 0.
            ' For example, offset 3 goes to wakeupkeys(0) and offset 7 to wakeupkeys(4).
            For _tmp = 3 To 7
                devicePuzzle.wakeupkeys(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp
            '8, 9, 10, 11 
            _tmpind = 0
            For _tmp = 8 To 11
                devicePuzzle.button_na_nc(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 12 To 15
                devicePuzzle.button_joy_enabled(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 16 To 19
                devicePuzzle.button_keyb_enabled(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp
            '64 bytes
            _tmpind = 0
            For _tmp = 20 To 83
                devicePuzzle.keyb_keycodes(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 84 To 147
                devicePuzzle.keyb_shift_keycodes(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp

            _tmpind = 0
            For _tmp = 148 To 151
                devicePuzzle.autofire_config(_tmpind) = configArray(_tmp)
                _tmpind += 1
            Next _tmp

            ' Big-endian: bytes &H01, &H2C give 256 + 44 = 300. A high byte of &H80 or more gives
            ' at least 32768, which does not fit Int16. That throws, is caught, and the method
            ' returns False.
            devicePuzzle.autofire_pause_duration = configArray(152) * &H100 + configArray(153)
            devicePuzzle.autofire_make_duration = configArray(154)
            devicePuzzle.revision = configArray(155)
            ' Only bit 0 is tested, so a stored 1 or 255 both read as True.
            devicePuzzle.autofire_state = ((configArray(156) And &H1) <> 0)
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Function SerializeConfigurationData() As Byte()
        Dim _tmp As Int16
        Dim _tmpind As Integer
        Dim config As Byte()
        ' Creates 157 zeroed bytes (indices 0–156). Because byte 0 starts at zero, the += lines
        ' below build it as a sum of bit weights.
        ReDim config(156)
        Try
            ' For example, only joystick1Enabled and joystick2Enabled set gives 8 + 16 = 24 in
            ' byte 0.
            config(0) += If(devicePuzzle.deviceConfig.player1AutoFireOn, 1, 0)
            config(0) += If(devicePuzzle.deviceConfig.player2AutoFireOn, 2, 0)
            config(0) += If(devicePuzzle.deviceConfig.keyboardEnabled, 4, 0)
            config(0) += If(devicePuzzle.deviceConfig.joystick1Enabled, 8, 0)
            config(0) += If(devicePuzzle.deviceConfig.joystick2Enabled, 16, 0)
            config(0) += If(devicePuzzle.deviceConfig.allowAutoFireChange, 32, 0)
            config(0) += If(devicePuzzle.deviceConfig.mapP1POV2Analog, 64, 0)
            config(0) += If(devicePuzzle.deviceConfig.mapP2POV2Analog, 128, 0)
            config(1) = devicePuzzle.deviceDebouncingValue
            config(2) = devicePuzzle.shift_key
            'Next Byte.  3
            _tmpind = 0
            For _tmp = 3 To 7
                config(_tmp) = devicePuzzle.wakeupkeys(_tmpind)
                _tmpind += 1
            Next _tmp
            '8, 9, 10, 11 
            _tmpind = 0
            For _tmp = 8 To 11
                config(_tmp) = devicePuzzle.button_na_nc(_tmpind)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 12 To 15
                config(_tmp) = devicePuzzle.button_joy_enabled(_tmpind)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 16 To 19
                config(_tmp) = devicePuzzle.button_keyb_enabled(_tmpind)
                _tmpind += 1
            Next _tmp
            '64 bytes
            _tmpind = 0
            For _tmp = 20 To 83
                config(_tmp) = devicePuzzle.keyb_keycodes(_tmpind)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 84 To 147
                config(_tmp) = devicePuzzle.keyb_shift_keycodes(_tmpind)
                _tmpind += 1
            Next _tmp
            _tmpind = 0
            For _tmp = 148 To 151
                config(_tmp) = devicePuzzle.autofire_config(_tmpind)
                _tmpind += 1
            Next _tmp

            ' Both durations are overwritten in devicePuzzle itself before encoding. So bytes
            ' 152–154 always come out as 0, &H32, &H32, and the object keeps these values
            ' afterwards.
            devicePuzzle.autofire_pause_duration = &H32
            devicePuzzle.autofire_make_duration = &H32
            ' Fix(x / 256) is the high byte and x Mod 256 the low byte. For example, 50 gives 0
            ' and 50.
            config(152) = Fix(devicePuzzle.autofire_pause_duration / &H100)
            config(153) = devicePuzzle.autofire_pause_duration Mod &H100
            config(154) = devicePuzzle.autofire_make_duration
            config(155) = devicePuzzle.revision
            ' CByte of True gives 255 and of False gives 0. DeserializeConfigurationData looks
            ' only at bit 0, so both values round-trip.
            config(156) = CByte(devicePuzzle.autofire_state)
        Catch
            ' Any exception while copying, such as a field array shorter than its range, makes the
            ' caller get Nothing instead of a partial image.
            Return Nothing
        End Try
        Return config
    End Function
    ''' <summary>
    ''' Fetches the image in requests of at most 29 bytes, which is what fits after the three header
    ''' bytes. For 157 bytes the start addresses are 0, 29, 58, 87, 116 and 145, the last asking for
    ''' 12.
    ''' </summary>
    Public Function ReadConfiguration() As Byte()
        Dim report As New HidReport(32)
        Dim current_read_address As Integer = 0
        Dim read_size As Int32
        Dim byte_ind As Int32
        Dim configArray(156) As Byte

        'Try to use HidLibrary
        While current_read_address < 157
            ' The report returned by the previous ReadReport is reused. So the header bytes must
            ' be rewritten on every pass.
            report.ReportId = &H0
            report.Data(0) = TelleLorATSAMCMD.REQUEST_CONFIG_READ
            report.Data(1) = current_read_address
            read_size = 29
            If ((157 - current_read_address) < read_size) Then read_size = 157 - current_read_address
            report.Data(2) = read_size
            commInUseSet()
            Try
                _myDev.WriteReport(report)
                report = _myDev.ReadReport()
            Finally
                commInUseClear()
            End Try
            ' A reply with the wrong command byte only beeps, and its payload is still copied.
            If report.Data(0) <> TelleLorATSAMCMD.REQUEST_CONFIG_READ Then Console.Beep()  'Problem!
            byte_ind = 0
            ' The reply's own count in Data(2) decides how many bytes are copied and how far the
            ' address moves. A reply with count 0 leaves the address unchanged and repeats the
            ' same request.
            While report.Data(2) <> 0
                configArray(current_read_address + byte_ind) = report.Data(3 + byte_ind)
                report.Data(2) -= 1
                byte_ind += 1
            End While
            current_read_address += byte_ind
        End While
        Return configArray
    End Function
    ''' <summary>
    ''' Fetches one image byte. Only the low 8 bits of address are sent, so 300 requests offset 44.
    ''' The result is Data(3) without checking the reply's command byte or count.
    ''' </summary>
    Public Function ReadConfigurationByte(ByVal address As Int16) As Byte
        Dim report As New HidReport(32)

        report.ReportId = &H0
        report.Data(0) = TelleLorATSAMCMD.REQUEST_CONFIG_READ
        report.Data(1) = address And &HFF
        report.Data(2) = 1
        commInUseSet()
        Try
            _myDev.WriteReport(report)
            report = _myDev.ReadReport()
        Finally
            commInUseClear()
        End Try
        Return report.Data(3)
    End Function
    ''' <summary>
    ''' Serializes devicePuzzle, including the forced durations, then sends it in chunks of up to 29
    ''' bytes starting at Data(3).
    ''' </summary>
    Public Function WriteConfigurationData() As Boolean
        Dim report As New HidReport(32)
        Dim current_write_address As Integer = 0
        Dim write_size As Int32
        Dim configArray() As Byte

        'Try to use HidLibrary
        configArray = Me.SerializeConfigurationData()
        While current_write_address < configArray.Length
            report.ReportId = &H0
            report.Data(0) = TelleLorATSAMCMD.REQUEST_CONFIG_WRITE
            report.Data(1) = current_write_address
            write_size = 29
            If ((configArray.Length - current_write_address) < write_size) Then write_size = configArray.Length - current_write_address
            report.Data(2) = write_size
            ' Copies the chunk into the report after the command, address and count bytes. The
            ' final chunk of 12 bytes leaves the rest of Data holding whatever the previous reply
            ' contained.
            Array.Copy(configArray, current_write_address, report.Data, 3, write_size)
            commInUseSet()
            Try
                _myDev.WriteReport(report)
                report = _myDev.ReadReport()
            Finally
                commInUseClear()
            End Try
            If report.Data(0) = TelleLorATSAMCMD.REQUEST_CONFIG_WRITE Then
                ' A chunk that is not acknowledged with "OK" ends the transfer at once. Chunks
                ' already sent stay written and later ones are not sent.
                If report.Data(3) <> &H4F Or report.Data(4) <> &H4B Then ' "OK"
                    Return False
                End If
            Else
                ' A reply echoing a different command only beeps, and the loop moves on as if the
                ' chunk succeeded.
                Console.Beep()
            End If
            current_write_address += write_size
        End While
        Return True

    End Function
    ''' <summary>
    ''' Sends the store command with address and count 0, after the image has been written with
    ''' WriteConfigurationData. Only the "OK" bytes are checked, not the echoed command byte.
    ''' </summary>
    Public Function StoreConfigurationData() As Boolean
        Dim report As New HidReport(32)

        'Try to use HidLibrary
        report.ReportId = &H0
        report.Data(0) = TelleLorATSAMCMD.REQUEST_CONFIG_STORE
        report.Data(1) = 0
        report.Data(2) = 0
        commInUseSet()
        Try
            _myDev.WriteReport(report)
            report = _myDev.ReadReport()
        Finally
            commInUseClear()
        End Try
        If report.Data(3) <> &H4F Or report.Data(4) <> &H4B Then ' "OK"
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Asks for the current input data. Returns Nothing when the reply count is 0, otherwise a new
    ''' array of exactly that many bytes taken from Data(3) onward.
    ''' </summary>
    Public Function ReadJoystickData() As Byte()
        Dim report As New HidReport(32)
        Dim joyReport() As Byte
        Dim _tmp As Int32
        'Try to use HidLibrary
        report.ReportId = &H0
        report.Data(0) = TelleLorATSAMCMD.REQUEST_INPUTS_READ
        report.Data(1) = 0  'ask for input report data
        report.Data(2) = 0
        commInUseSet()
        Try
            _myDev.WriteReport(report)
            report = _myDev.ReadReport()
        Finally
            commInUseClear()
        End Try
        If report.Data(2) = 0 Then
            Return joyReport
        End If
        ReDim joyReport(report.Data(2) - 1)
        For _tmp = 0 To joyReport.Length - 1
            joyReport(_tmp) = report.Data(3 + _tmp)
        Next
        Return joyReport
    End Function

    Public Sub Close()
        ' A device is absent when the parameterless constructor was used. Then, or when the device
        ' is already closed, nothing happens.
        If IsNothing(_myDev) Then Return
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub

    ''' <summary>
    ''' Changes only devicePuzzle; nothing is sent until WriteConfigurationData runs. revision and
    ''' autofire_state are not touched and keep their previous values. Because serialization forces
    ''' both durations to &amp;H32, the zeros set at the end never reach the device.
    ''' </summary>
    Public Sub ResetConfigurationToDefault()
        Dim _tmp As Int32
        Dim _tmpind As Integer
        devicePuzzle.deviceConfig.player1AutoFireOn = False
        devicePuzzle.deviceConfig.player2AutoFireOn = False
        devicePuzzle.deviceConfig.keyboardEnabled = False
        devicePuzzle.deviceConfig.joystick1Enabled = True
        devicePuzzle.deviceConfig.joystick2Enabled = True
        devicePuzzle.deviceConfig.allowAutoFireChange = False
        devicePuzzle.deviceConfig.mapP1POV2Analog = False
        devicePuzzle.deviceConfig.mapP2POV2Analog = False
        devicePuzzle.deviceDebouncingValue = 7
        devicePuzzle.shift_key = 255

        _tmpind = 0
        ' The 3–7 range only counts five passes. _tmpind clears wakeupkeys(0) through (4).
        For _tmp = 3 To 7
            devicePuzzle.wakeupkeys(_tmpind) = 0
            _tmpind += 1
        Next _tmp
        _tmpind = 0
        'i.e. 1 default single NO character in each
        For _tmp = 8 To 11
            devicePuzzle.button_na_nc(_tmpind) = 0
            _tmpind += 1
        Next _tmp
        _tmpind = 0
        For _tmp = 12 To 15
            devicePuzzle.button_joy_enabled(_tmpind) = &HFF
            _tmpind += 1
        Next _tmp
        _tmpind = 0
        For _tmp = 16 To 19
            devicePuzzle.button_keyb_enabled(_tmpind) = &HFF
            _tmpind += 1
        Next _tmp
        ' Keycodes are set in pairs of even and odd entries. Entries 48–55 and 63 stay 0.
        devicePuzzle.keyb_keycodes(0) = 0
        devicePuzzle.keyb_keycodes(1) = 82
        devicePuzzle.keyb_keycodes(2) = 0
        devicePuzzle.keyb_keycodes(3) = 79
        devicePuzzle.keyb_keycodes(4) = 0
        devicePuzzle.keyb_keycodes(5) = 81
        devicePuzzle.keyb_keycodes(6) = 0
        devicePuzzle.keyb_keycodes(7) = 80

        devicePuzzle.keyb_keycodes(8) = 1
        devicePuzzle.keyb_keycodes(9) = 0
        devicePuzzle.keyb_keycodes(10) = 4
        devicePuzzle.keyb_keycodes(11) = 0
        devicePuzzle.keyb_keycodes(12) = 0
        devicePuzzle.keyb_keycodes(13) = 44
        devicePuzzle.keyb_keycodes(14) = 2
        devicePuzzle.keyb_keycodes(15) = 0

        devicePuzzle.keyb_keycodes(16) = 0
        devicePuzzle.keyb_keycodes(17) = 29
        devicePuzzle.keyb_keycodes(18) = 0
        devicePuzzle.keyb_keycodes(19) = 27
        devicePuzzle.keyb_keycodes(20) = 0
        devicePuzzle.keyb_keycodes(21) = 6
        devicePuzzle.keyb_keycodes(22) = 0
        devicePuzzle.keyb_keycodes(23) = 25

        devicePuzzle.keyb_keycodes(24) = 0
        devicePuzzle.keyb_keycodes(25) = 34
        devicePuzzle.keyb_keycodes(26) = 0
        devicePuzzle.keyb_keycodes(27) = 30
        devicePuzzle.keyb_keycodes(28) = 0
        devicePuzzle.keyb_keycodes(29) = 41
        devicePuzzle.keyb_keycodes(30) = 0
        devicePuzzle.keyb_keycodes(31) = 9

        devicePuzzle.keyb_keycodes(32) = 0
        devicePuzzle.keyb_keycodes(33) = 21
        devicePuzzle.keyb_keycodes(34) = 0
        devicePuzzle.keyb_keycodes(35) = 10
        devicePuzzle.keyb_keycodes(36) = 0
        devicePuzzle.keyb_keycodes(37) = 9
        devicePuzzle.keyb_keycodes(38) = 0
        devicePuzzle.keyb_keycodes(39) = 7

        devicePuzzle.keyb_keycodes(40) = 0
        devicePuzzle.keyb_keycodes(41) = 4
        devicePuzzle.keyb_keycodes(42) = 0
        devicePuzzle.keyb_keycodes(43) = 22
        devicePuzzle.keyb_keycodes(44) = 0
        devicePuzzle.keyb_keycodes(45) = 20
        devicePuzzle.keyb_keycodes(46) = 0
        devicePuzzle.keyb_keycodes(47) = 26

        devicePuzzle.keyb_keycodes(48) = 0
        devicePuzzle.keyb_keycodes(49) = 0
        devicePuzzle.keyb_keycodes(50) = 0
        devicePuzzle.keyb_keycodes(51) = 0
        devicePuzzle.keyb_keycodes(52) = 0
        devicePuzzle.keyb_keycodes(53) = 0
        devicePuzzle.keyb_keycodes(54) = 0
        devicePuzzle.keyb_keycodes(55) = 0

        devicePuzzle.keyb_keycodes(56) = 0
        devicePuzzle.keyb_keycodes(57) = 35
        devicePuzzle.keyb_keycodes(58) = 0
        devicePuzzle.keyb_keycodes(59) = 31
        devicePuzzle.keyb_keycodes(60) = 0
        devicePuzzle.keyb_keycodes(61) = 41
        devicePuzzle.keyb_keycodes(62) = 0
        devicePuzzle.keyb_keycodes(63) = 0

        ' The shift table and autofire config are cleared completely.
        For _tmp = 0 To 63
            devicePuzzle.keyb_shift_keycodes(_tmp) = 0
        Next

        For _tmp = 0 To 3
            devicePuzzle.autofire_config(_tmp) = 0
        Next

        devicePuzzle.autofire_pause_duration = 0
        devicePuzzle.autofire_make_duration = 0

    End Sub
    ''' <summary>
    ''' Another preset written into devicePuzzle only. Compared with the defaults, the keyboard and
    ''' both POV mappings are on, the joystick and keyboard button masks alternate between the two
    ''' player halves, and only keycodes 24–29 and 56–61 are non-zero.
    ''' </summary>
    Public Sub ResetConfigurationToEvvorioMultiArcade()
        Dim _tmp As Int32
        Dim _tmpind As Integer
        devicePuzzle.deviceConfig.player1AutoFireOn = False
        devicePuzzle.deviceConfig.player2AutoFireOn = False
        devicePuzzle.deviceConfig.keyboardEnabled = True
        devicePuzzle.deviceConfig.joystick1Enabled = True
        devicePuzzle.deviceConfig.joystick2Enabled = True
        devicePuzzle.deviceConfig.allowAutoFireChange = False
        devicePuzzle.deviceConfig.mapP1POV2Analog = True
        devicePuzzle.deviceConfig.mapP2POV2Analog = True
        devicePuzzle.deviceDebouncingValue = 7
        devicePuzzle.shift_key = 255
        _tmpind = 0
        For _tmp = 3 To 7
            devicePuzzle.wakeupkeys(_tmpind) = 0
            _tmpind += 1
        Next _tmp
        _tmpind = 0
        'i.e. 1 default single NO character in each
        For _tmp = 8 To 11
            devicePuzzle.button_na_nc(_tmpind) = 0
            _tmpind += 1
        Next _tmp

        devicePuzzle.button_joy_enabled(0) = &HFF
        devicePuzzle.button_joy_enabled(1) = &HF
        devicePuzzle.button_joy_enabled(2) = &HFF
        devicePuzzle.button_joy_enabled(3) = &HF

        devicePuzzle.button_keyb_enabled(0) = &H0
        devicePuzzle.button_keyb_enabled(1) = &H70
        devicePuzzle.button_keyb_enabled(2) = &H0
        devicePuzzle.button_keyb_enabled(3) = &H70

        ' Clears the whole table first, so every entry not set below ends up 0 rather than keeping
        ' an earlier value.
        For _tmp = 0 To 63
            devicePuzzle.keyb_keycodes(_tmp) = 0
        Next

        'Player 1
        devicePuzzle.keyb_keycodes(24) = 0
        devicePuzzle.keyb_keycodes(25) = 40
        devicePuzzle.keyb_keycodes(26) = 0
        devicePuzzle.keyb_keycodes(27) = 30
        devicePuzzle.keyb_keycodes(28) = 0
        devicePuzzle.keyb_keycodes(29) = 41

        'Player 2
        devicePuzzle.keyb_keycodes(56) = 0
        devicePuzzle.keyb_keycodes(57) = 44
        devicePuzzle.keyb_keycodes(58) = 0
        devicePuzzle.keyb_keycodes(59) = 31
        devicePuzzle.keyb_keycodes(60) = 0
        devicePuzzle.keyb_keycodes(61) = 34

        For _tmp = 0 To 63
            devicePuzzle.keyb_shift_keycodes(_tmp) = 0
        Next

        For _tmp = 0 To 3
            devicePuzzle.autofire_config(_tmp) = 0
        Next

        devicePuzzle.autofire_pause_duration = 0
        devicePuzzle.autofire_make_duration = 0
    End Sub
    ''' <summary>
    ''' Sends the command with &amp;HA5, &amp;H5A in Data(1..2) and does not call ReadReport. It
    ''' returns True whenever WriteReport does not throw; an exception still clears the flag and
    ''' then propagates to the caller.
    ''' </summary>
    Public Function ask_enter_bootloader() As Boolean
        Dim report As New HidReport(32)

        'Try to use HidLibrary
        report.ReportId = &H0
        report.Data(0) = TelleLorATSAMCMD.REQUEST_ENTER_BOOTLOADER
        report.Data(1) = &HA5
        report.Data(2) = &H5A
        commInUseSet()
        Try
            _myDev.WriteReport(report)
        Finally
            commInUseClear()
        End Try
        'should NOT get anything back
        Return True
    End Function
#End Region
End Class
