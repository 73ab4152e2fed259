''' <summary>
''' Packs a TelleLorDeserializeData object into fixed 33-byte command frames, one method per frame.
''' There are two configuration frames, two key-code frames and two shift key-code frames, and the
''' trailing digit picks keycode set 0 or set 1. Every frame has the same layout: byte 0 is zero,
''' byte 1 is a TelleLorCMD command code, byte 32 is that code XORed with &amp;HFF as a check value,
''' and bytes 2 to 31 carry the payload, which stays zero wherever nothing is written. The methods
''' share no state and do not call each other, so any frame can be built on its own. Flags are
''' packed one per bit, lowest bit first, and multi-byte numbers are written low byte first.
''' </summary>
Public Class telleLor4PSerializer

    ''' <summary>
    ''' Builds the first configuration frame. Byte 2 holds global flags, bytes 3 to 10 the
    ''' per-provIndex autofire masks, bytes 11 to 13 the autofire timing and bytes 14 to 21 the
    ''' per-provIndex inversion masks. Bytes 22 to 31 stay zero.
    ''' </summary>
    Public Shared Function serializeConfig1(ByVal deserializedData As TelleLorDeserializeData) As Byte()
        ' An upper bound of 32 gives 33 bytes, indices 0 to 32, all starting at zero.
        Dim ret(32) As Byte
        ' With no data the frame comes back all zero, so it carries neither a command code nor a
        ' check byte.
        If IsNothing(deserializedData) Then
            Return ret
        End If
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_CONFIG1
        ' The check byte is the ones' complement of the command byte; for example, a command code
        ' of 5 would give 250. It reads ret(1), so the command byte must be set first.
        ret(32) = CByte(ret(1) Xor &HFF)
        ' Byte 2 layout: bits 0 to 3 are the autoFireEnabled flags set in the loop below, bit 4
        ' stays zero, and bits 5, 6 and 7 are these three global flags. Or keeps whatever bits are
        ' already set.
        If deserializedData.initialAutoFireCanEnableDisable Then
            ret(2) = CByte(ret(2) Or 32)
        End If
        If deserializedData.mapP1POV2Analog Then
            ret(2) = CByte(ret(2) Or 64)
        End If
        If deserializedData.mapP2POV2Analog Then
            ret(2) = CByte(ret(2) Or 128)
        End If
        ' For provIndex p the two autofire masks go to bytes 2p+3 and 2p+4, so p=0 uses bytes 3
        ' and 4 and p=3 uses bytes 9 and 10. In the first byte, bits 0 to 7 are p1 up, down, left,
        ' right and retrode_btn0 to btn3; the second byte repeats that order for p2.
        For provIndex As Integer = 0 To 3
            If deserializedData.autoFireEnabled(provIndex) Then
                ' 2 ^ provIndex gives 1, 2, 4 and 8 for provIndex 0 to 3. The ^ operator yields a
                ' Double, so it is converted to a whole number before the Or.
                ret(2) = CByte(ret(2) Or CLng(2 ^ provIndex))
            End If
            ' The bit is set when autofire is not enabled for that button. A provIndex with every
            ' button enabled therefore gives 0 in both bytes, and one with every button disabled
            ' gives 255.
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_up) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 1)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_down) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 2)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_left) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 4)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_right) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 8)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_retrode_btn0) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 16)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_retrode_btn1) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 32)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_retrode_btn2) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 64)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p1_retrode_btn3) = False Then
                ret(provIndex * 2 + 3) = CByte(ret(provIndex * 2 + 3) Or 128)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_up) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 1)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_down) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 2)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_left) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 4)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_right) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 8)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_retrode_btn0) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 16)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_retrode_btn1) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 32)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_retrode_btn2) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 64)
            End If
            If deserializedData.buttonAutoFireEnabled(provIndex, buttonMap.p2_retrode_btn3) = False Then
                ret(provIndex * 2 + 4) = CByte(ret(provIndex * 2 + 4) Or 128)
            End If
        Next

        ' Same bit order as the autofire masks, but here a set bit means logicModes.inversed. The
        ' pair sits at bytes 2p+14 and 2p+15, which covers bytes 14 to 21 for p=0 to 3.
        For provIndex As Integer = 0 To 3
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_up) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 1)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_down) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 2)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_left) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 4)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_right) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 8)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_retrode_btn0) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 16)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_retrode_btn1) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 32)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_retrode_btn2) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 64)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p1_retrode_btn3) = logicModes.inversed Then
                ret(provIndex * 2 + 14) = CByte(ret(provIndex * 2 + 14) Or 128)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_up) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 1)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_down) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 2)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_left) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 4)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_right) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 8)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_retrode_btn0) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 16)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_retrode_btn1) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 32)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_retrode_btn2) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 64)
            End If
            If deserializedData.buttonLogic(provIndex, buttonMap.p2_retrode_btn3) = logicModes.inversed Then
                ret(provIndex * 2 + 15) = CByte(ret(provIndex * 2 + 15) Or 128)
            End If

        Next
        ' 3 + 2 + 3 * 2 is 11, the first byte after the autofire masks. The pause duration is
        ' split low byte first across bytes 11 and 12: 1000 gives 1000 Mod 256 = 232 and 1000 \
        ' 256 = 3. Above 65535 the high part exceeds 255 and CByte throws OverflowException.
        ret(3 + 2 + 3 * 2) = CByte(deserializedData.autofirePauseDuration Mod 256)
        ret(3 + 2 + 3 * 2 + 1) = CByte(deserializedData.autofirePauseDuration \ 256)
        ' Byte 13, just before the inversion masks start at 14, takes the make duration. It must
        ' lie in 0 to 255, or CByte throws OverflowException.
        ret(3 + 2 + 3 * 2 + 2) = CByte(deserializedData.autofireMakeDuration)
        Return ret
    End Function


    ''' <summary>
    ''' Builds the second configuration frame. Bytes 2 to 9 hold the joystick activation masks,
    ''' bytes 10 to 13 a packed bitstream of keyboard activation flags, byte 18 debaucingValue and
    ''' byte 19 shiftKey; the other payload bytes stay zero. There is no Nothing check here, so the
    ''' argument must be set or the first member access throws.
    ''' </summary>
    Public Shared Function serializeConfig2(ByVal deserializedData As TelleLorDeserializeData) As Byte()
        Dim ret(32) As Byte
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_CONFIG2
        ret(32) = CByte(ret(1) Xor &HFF)

        ' For provIndex p the masks go to bytes 2p+2 and 2p+3, from bytes 2 and 3 for p=0 to bytes
        ' 8 and 9 for p=3, in the same bit order as serializeConfig1. Bits are added with +=
        ' rather than Or. Each power of two is added at most once per byte, so the sum equals the
        ' Or and never exceeds 255.
        For provIndex As Integer = 0 To 3
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_up) Then
                ret(provIndex * 2 + 2) += 1
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_down) Then
                ret(provIndex * 2 + 2) += 2
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_left) Then
                ret(provIndex * 2 + 2) += 4
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_right) Then
                ret(provIndex * 2 + 2) += 8
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_retrode_btn0) Then
                ret(provIndex * 2 + 2) += 16
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_retrode_btn1) Then
                ret(provIndex * 2 + 2) += 32
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_retrode_btn2) Then
                ret(provIndex * 2 + 2) += 64
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p1_retrode_btn3) Then
                ret(provIndex * 2 + 2) += 128
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_up) Then
                ret(provIndex * 2 + 3) += 1
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_down) Then
                ret(provIndex * 2 + 3) += 2
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_left) Then
                ret(provIndex * 2 + 3) += 4
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_right) Then
                ret(provIndex * 2 + 3) += 8
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_retrode_btn0) Then
                ret(provIndex * 2 + 3) += 16
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_retrode_btn1) Then
                ret(provIndex * 2 + 3) += 32
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_retrode_btn2) Then
                ret(provIndex * 2 + 3) += 64
            End If
            If deserializedData.buttonJoysActivated(provIndex, buttonMap.p2_retrode_btn3) Then
                ret(provIndex * 2 + 3) += 128
            End If
        Next

        ' Keyboard flags form one continuous bitstream starting at bit 0 of byte 10. Set 0 takes
        ' bits 0 to 14 and set 1 takes bits 15 to 29, so set 1 p1_up lands in bit 7 of byte 11 and
        ' set 1 p2_retrode_btn2 in bit 5 of byte 13. Each set contributes fifteen flags, p1_up
        ' through p2_retrode_btn2, the same count as the slots 0 to 14 in the key-code frames.
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_up) Then
            ret(10) += 1
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_down) Then
            ret(10) += 2
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_left) Then
            ret(10) += 4
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_right) Then
            ret(10) += 8
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_retrode_btn0) Then
            ret(10) += 16
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_retrode_btn1) Then
            ret(10) += 32
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_retrode_btn2) Then
            ret(10) += 64
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p1_retrode_btn3) Then
            ret(10) += 128
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_up) Then
            ret(11) += 1
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_down) Then
            ret(11) += 2
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_left) Then
            ret(11) += 4
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_right) Then
            ret(11) += 8
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_retrode_btn0) Then
            ret(11) += 16
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_retrode_btn1) Then
            ret(11) += 32
        End If
        If deserializedData.buttonKeybActivated(0, buttonMap.p2_retrode_btn2) Then
            ret(11) += 64
        End If
        ' Set 1 begins here, in the one bit of byte 11 that set 0 leaves free.
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_up) Then
            ret(11) += 128
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_down) Then
            ret(12) += 1
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_left) Then
            ret(12) += 2
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_right) Then
            ret(12) += 4
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_retrode_btn0) Then
            ret(12) += 8
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_retrode_btn1) Then
            ret(12) += 16
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_retrode_btn2) Then
            ret(12) += 32
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p1_retrode_btn3) Then
            ret(12) += 64
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_up) Then
            ret(12) += 128
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_down) Then
            ret(13) += 1
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_left) Then
            ret(13) += 2
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_right) Then
            ret(13) += 4
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_retrode_btn0) Then
            ret(13) += 8
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_retrode_btn1) Then
            ret(13) += 16
        End If
        If deserializedData.buttonKeybActivated(1, buttonMap.p2_retrode_btn2) Then
            ret(13) += 32
        End If
        ' 14 + 2 + 2 is 18 and 14 + 2 + 3 is 19, placing these two values after the zero bytes 14
        ' to 17. Both must lie in 0 to 255, or the conversion to Byte throws OverflowException.
        ret(14 + 2 + 2) = deserializedData.debaucingValue
        ret(14 + 2 + 3) = CByte(deserializedData.shiftKey)
        Return ret
    End Function

    ''' <summary>
    ''' Builds the key-code frame for set 0. Each slot i from 0 to 14 takes two bytes, modifierMode
    ''' at 2+2i and keyCode at 3+2i. Slot 0 fills bytes 2 and 3 and slot 14 fills bytes 30 and 31,
    ''' so the payload runs right up to the check byte.
    ''' </summary>
    Public Shared Function serializeKeyCodes1(ByVal deviceDesesializedData As TelleLorDeserializeData) As Byte()
        Dim ret(32) As Byte
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_KEYCODES1
        ret(32) = CByte(ret(1) Xor &HFF)

        For provIndex As Integer = 0 To 14
            ' A Nothing slot is skipped and leaves its two bytes zero. Values outside 0 to 255
            ' make CByte throw OverflowException.
            If Not IsNothing(deviceDesesializedData.keycodes(0, provIndex)) Then
                ret(2 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(0, provIndex).modifierMode)
                ret(3 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(0, provIndex).keyCode)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Same slot layout as serializeKeyCodes1, but it reads keycode set 1 and uses the
    ''' CMD_SET_KEYCODES2 command.
    ''' </summary>
    Public Shared Function serializeKeyCodes2(ByVal deviceDesesializedData As TelleLorDeserializeData) As Byte()
        Dim ret(32) As Byte
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_KEYCODES2
        ret(32) = CByte(ret(1) Xor &HFF)

        For provIndex As Integer = 0 To 14
            If Not IsNothing(deviceDesesializedData.keycodes(1, provIndex)) Then
                ret(2 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(1, provIndex).modifierMode)
                ret(3 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(1, provIndex).keyCode)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Same slot layout as serializeKeyCodes1 for set 0, but each pair carries modifierShiftMode
    ''' and shiftKeyCode instead.
    ''' </summary>
    Public Shared Function serializeShiftKeyCodes1(ByVal deviceDesesializedData As TelleLorDeserializeData) As Byte()
        Dim ret(32) As Byte
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_SHIFT_KEYCODES1
        ret(32) = CByte(ret(1) Xor &HFF)

        For provIndex As Integer = 0 To 14
            ' A Nothing slot leaves its pair zero, just as in the key-code frames.
            If Not IsNothing(deviceDesesializedData.keycodes(0, provIndex)) Then
                ret(2 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(0, provIndex).modifierShiftMode)
                ret(3 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(0, provIndex).shiftKeyCode)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Set 1 counterpart of serializeShiftKeyCodes1, using the CMD_SET_SHIFT_KEYCODES2 command.
    ''' </summary>
    Public Shared Function serializeShiftKeyCodes2(ByVal deviceDesesializedData As TelleLorDeserializeData) As Byte()
        Dim ret(32) As Byte
        ret(0) = 0
        ret(1) = TelleLorCMD.CMD_SET_SHIFT_KEYCODES2
        ret(32) = CByte(ret(1) Xor &HFF)
        ' From here on, a runtime error is ignored and execution resumes at the next statement. A
        ' value CByte cannot convert therefore leaves its byte zero and the frame is still
        ' returned, whereas the other key-code methods raise the exception.
        On Error Resume Next

        For provIndex As Integer = 0 To 14
            If Not IsNothing(deviceDesesializedData.keycodes(1, provIndex)) Then
                ret(2 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(1, provIndex).modifierShiftMode)
                ret(3 + provIndex * 2) = CByte(deviceDesesializedData.keycodes(1, provIndex).shiftKeyCode)
            End If
        Next
        Return ret
    End Function
End Class
