' Reads, edits and writes a USB controller board's configuration through vendor control transfers.
' TelleLor2PSLDevice holds the decoded settings. TelleLor2PSL reads the raw block one byte per
' transfer (ReadConfigurationData), unpacks it into those fields (DeserializeConfigurationData),
' can overwrite them with either of two presets, packs them back (SerializeConfigurationData) and
' sends them one byte per transfer (WriteConfigurationData), with StoreConfigurationData as a
' separate request. Every transfer goes through _myDevWrapped; _myDev is only closed. The unpack
' method, the pack method and the preset loops share one byte layout, so an offset change must be
' made in all of them.
Imports LibUsbDotNet
Imports LibUsbDotNet.DeviceNotify
Imports LibUsbDotNet.Main
Imports HidLibrary

''' <summary>
''' Decoded configuration held in memory between reading and writing; the array bounds are VB upper
''' bounds, so each array has one more element than the number declared.
''' </summary>
Public Class TelleLor2PSLDevice
    Protected Friend deviceConfig As devConf
    Protected Friend deviceDebouncingValue As Byte
    Protected Friend shift_key As Byte
    ''' <summary>
    ''' Five bytes, carried at block offsets 3 to 7.
    ''' </summary>
    Protected Friend wakeupkeys(4) As Byte
    Protected Friend button_na_nc(3) As Byte
    Protected Friend button_joy_enabled(3) As Byte
    Protected Friend button_keyb_enabled(3) As Byte
    ''' <summary>
    ''' 64 entries at block offsets 20 to 83; keyb_shift_keycodes below occupies offsets 84 to 147.
    ''' </summary>
    Protected Friend keyb_keycodes(63) As Byte
    Protected Friend keyb_shift_keycodes(63) As Byte
    Protected Friend autofire_config(3) As Byte
    ''' <summary>
    ''' Packed high byte first into offsets 152 and 153.
    ''' </summary>
    Protected Friend autofire_pause_duration As Short
    Protected Friend autofire_make_duration As Byte
    ''' <summary>
    ''' revision and autofire_state are filled from offsets 155 and 156 when reading but are never
    ''' serialized, so a write cannot change them.
    ''' </summary>
    Protected Friend revision As Byte
    Protected Friend autofire_state As Boolean
End Class

Public Class TelleLor2PSL
    Protected Friend _myDev As HidDevice = Nothing
    ''' <summary>
    ''' Neither constructor assigns this, yet every transfer method dereferences it, so it must be
    ''' set before any read, write, store or joystick call.
    ''' </summary>
    Protected Friend _myDevWrapped As UsbDevice = Nothing
    Protected Friend devicePuzzle As TelleLor2PSLDevice

    Sub New()
        Me.devicePuzzle = New TelleLor2PSLDevice()
    End Sub

    Sub New(ByRef aHidDevice As HidDevice)
        Me.devicePuzzle = New TelleLor2PSLDevice()
        Me._myDev = aHidDevice
    End Sub

    ''' <summary>
    ''' Fetches the 157-byte block (offsets 0 to 156) one control transfer per byte; the result
    ''' feeds DeserializeConfigurationData.
    ''' </summary>
    Public Function ReadConfigurationData() As Byte()
        Dim cdata(156) As Byte
        Dim address As Short
        Dim configbyte As Byte?
        For address = 0 To cdata.Length - 1
            configbyte = Me.ReadConfigurationByte(address)
            ' Stops at the first failed byte, so at most one error box appears and no partial
            ' block is returned.
            If IsNothing(configbyte) Then Return Nothing
            cdata(address) = configbyte
        Next
        Return cdata
    End Function

    ''' <summary>
    ''' Unpacks a block from ReadConfigurationData into devicePuzzle; any exception, such as an
    ''' array shorter than 157 bytes, yields False.
    ''' </summary>
    Public Function DeserializeConfigurationData(ByVal configArray() As Byte) As Boolean
        Try
            Dim Cont As Short
            Dim cont2 As Integer
            ' Byte 0 is a bit field: bit 0 is player1AutoFireOn up through bit 7, mapP2POV2Analog,
            ' the same order SerializeConfigurationData uses when summing 1, 2, 4 through 128.
            Dim cfg_byte As Byte = configArray(0)
            Me.devicePuzzle.deviceConfig.player1AutoFireOn = ((cfg_byte And &H1) <> 0)
            Me.devicePuzzle.deviceConfig.player2AutoFireOn = ((cfg_byte And &H2) <> 0)
            Me.devicePuzzle.deviceConfig.keyboardEnabled = ((cfg_byte And &H4) <> 0)
            Me.devicePuzzle.deviceConfig.joystick1Enabled = ((cfg_byte And &H8) <> 0)
            Me.devicePuzzle.deviceConfig.joystick2Enabled = ((cfg_byte And &H10) <> 0)
            Me.devicePuzzle.deviceConfig.allowAutoFireChange = ((cfg_byte And &H20) <> 0)
            Me.devicePuzzle.deviceConfig.mapP1POV2Analog = ((cfg_byte And &H40) <> 0)
            Me.devicePuzzle.deviceConfig.mapP2POV2Analog = ((cfg_byte And &H80) <> 0)
            Me.devicePuzzle.deviceDebouncingValue = configArray(1)
            Me.devicePuzzle.shift_key = configArray(2)
            cont2 = 0
            ' Each loop copies a fixed offset range into a zero-based array; cont2 runs alongside
            ' Cont to give the array index.
            For Cont = 3 To 7
                Me.devicePuzzle.wakeupkeys(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 8 To 11
                Me.devicePuzzle.button_na_nc(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 12 To 15
                Me.devicePuzzle.button_joy_enabled(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 16 To 19
                Me.devicePuzzle.button_keyb_enabled(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 20 To 83
                Me.devicePuzzle.keyb_keycodes(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 84 To 147
                Me.devicePuzzle.keyb_shift_keycodes(cont2) = configArray(Cont)
                cont2 += 1
            Next
            cont2 = 0
            For Cont = 148 To 151
                Me.devicePuzzle.autofire_config(cont2) = configArray(Cont)
                cont2 += 1
            Next
            ' Big-endian pair: bytes 0x01 and 0xF4 give 1*256+244 = 500. A high byte of 128 or
            ' more gives at least 32768, which overflows the Short and lands in the Catch.
            Me.devicePuzzle.autofire_pause_duration = configArray(152) * 256 + configArray(153)
            Me.devicePuzzle.autofire_make_duration = configArray(154)
            Me.devicePuzzle.revision = configArray(155)
            Me.devicePuzzle.autofire_state = ((configArray(156) And &H1) <> 0)
        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Packs devicePuzzle into 155 bytes (offsets 0 to 154); offsets 155 and 156 from the read
    ''' layout are omitted. Returns Nothing if any step throws.
    ''' </summary>
    Public Function SerializeConfigurationData() As Byte()
        Dim cdata(154) As Byte
        Dim cont2 As Integer
        Dim cont As Short

        Try
            ' cdata(0) starts at zero, and each flag adds a distinct power of two, so the sum
            ' never exceeds 255; all flags set gives 255.
            cdata(0) += If(Me.devicePuzzle.deviceConfig.player1AutoFireOn, 1, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.player2AutoFireOn, 2, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.keyboardEnabled, 4, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.joystick1Enabled, 8, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.joystick2Enabled, 16, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.allowAutoFireChange, 32, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.mapP1POV2Analog, 64, 0)
            cdata(0) += If(Me.devicePuzzle.deviceConfig.mapP2POV2Analog, 128, 0)
            cdata(1) = Me.devicePuzzle.deviceDebouncingValue
            cdata(2) = Me.devicePuzzle.shift_key
            cont2 = 0
            For cont = 3 To 7
                cdata(cont) = Me.devicePuzzle.wakeupkeys(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 8 To 11
                cdata(cont) = Me.devicePuzzle.button_na_nc(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 12 To 15
                cdata(cont) = Me.devicePuzzle.button_joy_enabled(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 16 To 19
                cdata(cont) = Me.devicePuzzle.button_keyb_enabled(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 20 To 83
                cdata(cont) = Me.devicePuzzle.keyb_keycodes(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 84 To 147
                cdata(cont) = Me.devicePuzzle.keyb_shift_keycodes(cont2)
                cont2 += 1
            Next
            cont2 = 0
            For cont = 148 To 151
                cdata(cont) = Me.devicePuzzle.autofire_config(cont2)
                cont2 += 1
            Next
            ' Both durations are forced to 50 in devicePuzzle before encoding, so loaded or preset
            ' values are overwritten and the block always carries 0, 50, 50 at offsets 152 to 154.
            Me.devicePuzzle.autofire_pause_duration = 50
            Me.devicePuzzle.autofire_make_duration = 50
            ' Fix(50/256) = 0 for the high byte and 50 Mod 256 = 50 for the low byte.
            cdata(152) = Fix(Me.devicePuzzle.autofire_pause_duration / 256)
            cdata(153) = Me.devicePuzzle.autofire_pause_duration Mod 256
            cdata(154) = Me.devicePuzzle.autofire_make_duration
        Catch
            Return Nothing
        End Try
        Return cdata
    End Function

    Public Function ReadConfigurationByte(ByVal address As Short) As Byte?
        Dim cdata(8) As Byte
        Dim packet As UsbSetupPacket
        ' 0xC0 is a device-to-host vendor request to the device; request 0x90 carries the byte
        ' address in wIndex.
        packet = New UsbSetupPacket(&HC0, &H90, 0, address, 0)
        Dim ActualLengthTransfered As Integer
        ' One byte is requested into a 9-byte buffer; only cdata(0) is used.
        Dim TransOK = Me._myDevWrapped.ControlTransfer(packet, cdata, 1, ActualLengthTransfered)
        If TransOK = False Then
            MsgBox("Error reading device information")
            ' Nothing tells the caller that no byte was read, unlike a stored zero.
            Return Nothing
        End If
        Return cdata(0)
    End Function

    ''' <summary>
    ''' Sends offsets 0 to 154 from SerializeConfigurationData, one host-to-device vendor transfer
    ''' per byte.
    ''' </summary>
    Public Function WriteConfigurationData() As Boolean
        Dim cdata() As Byte = SerializeConfigurationData()
        Dim address As Short
        Dim packet As UsbSetupPacket
        Dim tmpbyte As System.IntPtr
        For address = 0 To 154
            ' 0x40 is a host-to-device vendor request; the data byte travels in wValue and its
            ' address in wIndex, so no data stage is needed.
            packet = New UsbSetupPacket(&H40, &H91, cdata(address), address, 0)
            Dim TransOK = Me._myDevWrapped.ControlTransfer(packet, tmpbyte, 0, Nothing)
            ' Stops at the first failure; bytes already sent stay written on the device.
            If TransOK = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Sends vendor request 0x92 with no value, index or data; it carries no configuration bytes
    ''' itself.
    ''' </summary>
    Public Function StoreConfigurationData() As Boolean
        Dim tmpbyte As System.IntPtr
        Dim packet As UsbSetupPacket
        packet = New UsbSetupPacket(&H40, &H92, 0, 0, 0)
        Return Me._myDevWrapped.ControlTransfer(packet, tmpbyte, 0, Nothing)
    End Function

    ''' <summary>
    ''' Requests 4 bytes with vendor request 0xA0; the returned array is the 9-byte buffer, with
    ''' bytes past the first four left at zero.
    ''' </summary>
    Public Function ReadJoystickData() As Byte()
        Dim cdata(8) As Byte
        Dim ret As Boolean
        Try
            Dim packet As UsbSetupPacket
            packet = New UsbSetupPacket(&HC0, &HA0, 0, 0, 4)
            ' An exception leaves ret False, so a throwing transfer and a failed one both return
            ' Nothing.
            ret = Me._myDevWrapped.ControlTransfer(packet, cdata, 4, Nothing)
        Catch ex As Exception

        End Try
        If ret = False Then
            Return Nothing
        End If
        Return cdata
    End Function

    ''' <summary>
    ''' Closes only the HID handle when it exists and is open; _myDevWrapped is left as is.
    ''' </summary>
    Public Sub Close()
        If IsNothing(Me._myDev) Then
        Else
            If Me._myDev.IsOpen = True Then
                Me._myDev.CloseDevice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overwrites devicePuzzle with a preset; nothing is sent until WriteConfigurationData is
    ''' called. revision and autofire_state are left unchanged.
    ''' </summary>
    Public Sub ResetConfigurationToDefault()
        Dim i As Integer
        ' Numeric 0 and 1 are converted when assigned, 1 enabling and 0 disabling the setting.
        Me.devicePuzzle.deviceConfig.player1AutoFireOn = 0
        Me.devicePuzzle.deviceConfig.player2AutoFireOn = 0
        Me.devicePuzzle.deviceConfig.keyboardEnabled = 0
        Me.devicePuzzle.deviceConfig.joystick1Enabled = 1
        Me.devicePuzzle.deviceConfig.joystick2Enabled = 1
        Me.devicePuzzle.deviceConfig.allowAutoFireChange = 0
        Me.devicePuzzle.deviceConfig.mapP1POV2Analog = 0
        Me.devicePuzzle.deviceConfig.mapP2POV2Analog = 0
        Me.devicePuzzle.deviceDebouncingValue = 7
        Me.devicePuzzle.shift_key = 255
        ' The loop counters match the block offsets, so i - 3 (and so on) turns the offset into
        ' the array index.
        For i = 3 To 7
            Me.devicePuzzle.wakeupkeys(i - 3) = 0
        Next
        For i = 8 To 11
            Me.devicePuzzle.button_na_nc(i - 8) = 0
        Next
        For i = 12 To 15
            Me.devicePuzzle.button_joy_enabled(i - 12) = 255
        Next
        For i = 16 To 19
            Me.devicePuzzle.button_keyb_enabled(i - 16) = 255
        Next
        ' All 64 entries are set explicitly, so nothing from an earlier configuration survives.
        Me.devicePuzzle.keyb_keycodes(0) = 0
        Me.devicePuzzle.keyb_keycodes(1) = &H52
        Me.devicePuzzle.keyb_keycodes(2) = 0
        Me.devicePuzzle.keyb_keycodes(3) = &H4F
        Me.devicePuzzle.keyb_keycodes(4) = 0
        Me.devicePuzzle.keyb_keycodes(5) = &H51
        Me.devicePuzzle.keyb_keycodes(6) = 0
        Me.devicePuzzle.keyb_keycodes(7) = &H50
        Me.devicePuzzle.keyb_keycodes(8) = 1
        Me.devicePuzzle.keyb_keycodes(9) = 0
        Me.devicePuzzle.keyb_keycodes(10) = 4
        Me.devicePuzzle.keyb_keycodes(11) = 0
        Me.devicePuzzle.keyb_keycodes(12) = 0
        Me.devicePuzzle.keyb_keycodes(13) = &H2C
        Me.devicePuzzle.keyb_keycodes(14) = &H2
        Me.devicePuzzle.keyb_keycodes(15) = 0
        Me.devicePuzzle.keyb_keycodes(16) = 0
        Me.devicePuzzle.keyb_keycodes(17) = &H1D
        Me.devicePuzzle.keyb_keycodes(18) = 0
        Me.devicePuzzle.keyb_keycodes(19) = &H1B
        Me.devicePuzzle.keyb_keycodes(20) = 0
        Me.devicePuzzle.keyb_keycodes(21) = 6
        Me.devicePuzzle.keyb_keycodes(22) = 0
        Me.devicePuzzle.keyb_keycodes(23) = &H19
        Me.devicePuzzle.keyb_keycodes(24) = 0
        Me.devicePuzzle.keyb_keycodes(25) = &H22
        Me.devicePuzzle.keyb_keycodes(26) = 0
        Me.devicePuzzle.keyb_keycodes(27) = &H1E
        Me.devicePuzzle.keyb_keycodes(28) = 0
        Me.devicePuzzle.keyb_keycodes(29) = &H29
        Me.devicePuzzle.keyb_keycodes(30) = 0
        Me.devicePuzzle.keyb_keycodes(31) = 9
        Me.devicePuzzle.keyb_keycodes(32) = 0
        Me.devicePuzzle.keyb_keycodes(33) = &H15
        Me.devicePuzzle.keyb_keycodes(34) = 0
        Me.devicePuzzle.keyb_keycodes(35) = &HA
        Me.devicePuzzle.keyb_keycodes(36) = 0
        Me.devicePuzzle.keyb_keycodes(37) = 9
        Me.devicePuzzle.keyb_keycodes(38) = 0
        Me.devicePuzzle.keyb_keycodes(39) = 7
        Me.devicePuzzle.keyb_keycodes(40) = 0
        Me.devicePuzzle.keyb_keycodes(41) = 4
        Me.devicePuzzle.keyb_keycodes(42) = 0
        Me.devicePuzzle.keyb_keycodes(43) = &H16
        Me.devicePuzzle.keyb_keycodes(44) = 0
        Me.devicePuzzle.keyb_keycodes(45) = &H14
        Me.devicePuzzle.keyb_keycodes(46) = 0
        Me.devicePuzzle.keyb_keycodes(47) = &H1A
        Me.devicePuzzle.keyb_keycodes(48) = 0
        Me.devicePuzzle.keyb_keycodes(49) = 0
        Me.devicePuzzle.keyb_keycodes(50) = 0
        Me.devicePuzzle.keyb_keycodes(51) = 0
        Me.devicePuzzle.keyb_keycodes(52) = 0
        Me.devicePuzzle.keyb_keycodes(53) = 0
        Me.devicePuzzle.keyb_keycodes(54) = 0
        Me.devicePuzzle.keyb_keycodes(55) = 0
        Me.devicePuzzle.keyb_keycodes(56) = 0
        Me.devicePuzzle.keyb_keycodes(57) = &H23
        Me.devicePuzzle.keyb_keycodes(58) = 0
        Me.devicePuzzle.keyb_keycodes(59) = &H1F
        Me.devicePuzzle.keyb_keycodes(60) = 0
        Me.devicePuzzle.keyb_keycodes(61) = &H29
        Me.devicePuzzle.keyb_keycodes(62) = 0
        Me.devicePuzzle.keyb_keycodes(63) = 0
        For i = 0 To 63
            Me.devicePuzzle.keyb_shift_keycodes(i) = 0
        Next
        For i = 0 To 3
            Me.devicePuzzle.autofire_config(i) = 0
        Next
        ' These zeros do not reach the device, because SerializeConfigurationData replaces both
        ' durations with 50.
        Me.devicePuzzle.autofire_pause_duration = 0
        Me.devicePuzzle.autofire_make_duration = 0
    End Sub

    ''' <summary>
    ''' Second preset, like ResetConfigurationToDefault, with the keyboard and both POV mappings
    ''' enabled; revision and autofire_state are left unchanged.
    ''' </summary>
    Public Sub ResetConfigurationToEvvorioMultiArcade()
        Dim i As Integer
        Me.devicePuzzle.deviceConfig.player1AutoFireOn = 0
        Me.devicePuzzle.deviceConfig.player2AutoFireOn = 0
        Me.devicePuzzle.deviceConfig.keyboardEnabled = 1
        Me.devicePuzzle.deviceConfig.joystick1Enabled = 1
        Me.devicePuzzle.deviceConfig.joystick2Enabled = 1
        Me.devicePuzzle.deviceConfig.allowAutoFireChange = 0
        Me.devicePuzzle.deviceConfig.mapP1POV2Analog = 1
        Me.devicePuzzle.deviceConfig.mapP2POV2Analog = 1
        Me.devicePuzzle.deviceDebouncingValue = 7
        Me.devicePuzzle.shift_key = 255
        For i = 3 To 7
            Me.devicePuzzle.wakeupkeys(i - 3) = 0
        Next
        For i = 8 To 11
            Me.devicePuzzle.button_na_nc(i - 8) = 0
        Next

        ' Entries 0 and 2 get the same values, as do entries 1 and 3.
        Me.devicePuzzle.button_joy_enabled(0) = 255
        Me.devicePuzzle.button_joy_enabled(1) = 15
        Me.devicePuzzle.button_joy_enabled(2) = 255
        Me.devicePuzzle.button_joy_enabled(3) = 15
        Me.devicePuzzle.button_keyb_enabled(0) = 0
        Me.devicePuzzle.button_keyb_enabled(1) = &H70
        Me.devicePuzzle.button_keyb_enabled(2) = 0
        Me.devicePuzzle.button_keyb_enabled(3) = &H70

        ' Clears every key code first, so only the twelve entries set below differ from zero.
        For i = 0 To 63
            Me.devicePuzzle.keyb_keycodes(i) = 0
        Next

        ' The zeros written at even indices here repeat the clearing loop and change nothing.
        Me.devicePuzzle.keyb_keycodes(24) = 0
        Me.devicePuzzle.keyb_keycodes(25) = 40
        Me.devicePuzzle.keyb_keycodes(26) = 0
        Me.devicePuzzle.keyb_keycodes(27) = 30
        Me.devicePuzzle.keyb_keycodes(28) = 0
        Me.devicePuzzle.keyb_keycodes(29) = 41

        Me.devicePuzzle.keyb_keycodes(56) = 0
        Me.devicePuzzle.keyb_keycodes(57) = 44
        Me.devicePuzzle.keyb_keycodes(58) = 0
        Me.devicePuzzle.keyb_keycodes(59) = 31
        Me.devicePuzzle.keyb_keycodes(60) = 0
        Me.devicePuzzle.keyb_keycodes(61) = 34

        For i = 0 To 63
            Me.devicePuzzle.keyb_shift_keycodes(i) = 0
        Next
        For i = 0 To 3
            Me.devicePuzzle.autofire_config(i) = 0
        Next
        Me.devicePuzzle.autofire_pause_duration = 0
        Me.devicePuzzle.autofire_make_duration = 0
    End Sub

End Class
