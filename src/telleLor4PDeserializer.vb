''' <summary>
''' Turns one configuration packet read from the USB puzzle board into a new TelleLorDeserializeData
''' object, choosing the byte layout by the command code in the first byte. A packet holds one
''' section: general settings with autofire, button logic and button state; joystick and keyboard
''' activation masks; or one player's normal or shift key codes. Each call builds a fresh result,
''' fills only that section's arrays and sets that section's Valid flag, so the other sections stay
''' at their defaults. Per-button flags are packed as bit masks, usually two bytes per player for 16
''' buttons, with bit 0 of the first byte being button 0.
''' </summary>
Public Class telleLor4PDeserializer

    ''' <summary>
    ''' Deserialize configuration received from USB Puzzle board
    ''' </summary>
    ''' <param name="data" type="byte[]">The array containing the config from the usb puzzle board</param>
    Public Shared Function deserialize(ByRef data As Byte()) As TelleLorDeserializeData
        Dim returnObj As New TelleLorDeserializeData
        ' The top bit of the command byte is masked off, so for example 129 selects the same case
        ' as 1; an unmatched code returns an object on which this method sets no Valid flag.
        Select Case (data(0) And 127)
            'general config + buttons 0-15, autofire
            Case TelleLorCMD.CMD_GET_CONFIG1
                ReDim returnObj.autoFireEnabled(3)
                ' Bits 0-3 of byte 1 are the per-player autofire switches read in the loop below;
                ' bits 5, 6 and 7 hold the three global flags.
                If (data(1) And 32) > 0 Then
                    returnObj.initialAutoFireCanEnableDisable = True
                Else
                    returnObj.initialAutoFireCanEnableDisable = False
                End If

                If (data(1) And 64) > 0 Then
                    returnObj.mapP1POV2Analog = True
                Else
                    returnObj.mapP1POV2Analog = False
                End If
                If (data(1) And 128) > 0 Then
                    returnObj.mapP2POV2Analog = True
                Else
                    returnObj.mapP2POV2Analog = False
                End If
                ' Four players with 16 buttons each, but only 12 button-state slots (0-11) per
                ' player.
                ReDim returnObj.POVState(3)
                ReDim returnObj.buttonLogic(3, 15)
                ReDim returnObj.buttonAutoFireEnabled(3, 15)
                ReDim returnObj.buttonState(3, 11)
                Dim i As Integer
                For i = 0 To 3
                    If (data(1) And 2 ^ i) > 0 Then
                        returnObj.autoFireEnabled(i) = True
                    End If
                    ' Player i uses bytes 13+2i and 14+2i, so player 3 reaches bytes 19 and 20;
                    ' the high nibble of the first byte holds button states 0-3.
                    returnObj.POVState(i) = (data(13 + i * 2) And 15) ' POV state - the first nibble
                    Dim j As Integer
                    For j = 0 To 7
                        'buttonAutoFireEnabled
                        If (data(2 + i * 2) And 2 ^ j) = 0 Then 'bitwise negator!
                            returnObj.buttonAutoFireEnabled(i, j) = True
                        End If
                        'buttonLogic
                        If (data(21 + i * 2) And 2 ^ j) > 0 Then
                            returnObj.buttonLogic(i, j) = logicModes.inversed
                        End If
                    Next
                    Dim k As Integer
                    For k = 8 To 15
                        'buttonAutoFireEnabled
                        If (data(3 + i * 2) And 2 ^ (k - 8)) = 0 Then 'bitwise negator!
                            returnObj.buttonAutoFireEnabled(i, k) = True
                        End If
                        'buttonLogic
                        If (data(22 + i * 2) And 2 ^ (k - 8)) > 0 Then
                            returnObj.buttonLogic(i, k) = logicModes.inversed
                        End If
                    Next
                    Dim l As Integer
                    For l = 4 To 7
                        'buttonstate up to 3
                        If (data(13 + i * 2) And 2 ^ l) > 0 Then
                            returnObj.buttonState(i, l - 4) = buttonStates.normalPressed
                        End If
                    Next
                    Dim m As Integer
                    For m = 8 To 15
                        'buttonstate up to 11
                        If (data(14 + i * 2) And 2 ^ (m - 8)) > 0 Then
                            ' Bits 0-7 of the next byte map to button states 4-11, hence the shift
                            ' by 4.
                            returnObj.buttonState(i, m - 4) = buttonStates.normalPressed
                        End If
                    Next
                Next
                ' Pause duration is 16-bit little-endian: byte 11 is high and byte 10 is low, so 1
                ' and 44 give 256 + 44 = 300.
                returnObj.autofirePauseDuration = data(11)
                returnObj.autofirePauseDuration *= 256
                returnObj.autofirePauseDuration += data(10)
                returnObj.autofireMakeDuration = data(12)
                ' Bytes 29-31 are taken as three characters, so a config1 packet must be at least
                ' 32 bytes long.
                returnObj.firmVersion = Chr(data(29)) & Chr(data(30)) & Chr(data(31))
                returnObj.config1Valid = True

            Case TelleLorCMD.CMD_GET_CONFIG2
                ReDim returnObj.buttonJoysActivated(3, 15)
                ReDim returnObj.buttonKeybActivated(3, 15)
                Dim i As Integer
                For i = 0 To 3
                    Dim j As Integer
                    For j = 0 To 7
                        ' Joystick activation masks are in bytes 1+2i and 2+2i, covering bytes 1-8
                        ' for the four players.
                        If (data(1 + i * 2) And 2 ^ j) > 0 Then
                            returnObj.buttonJoysActivated(i, j) = True
                        End If
                    Next
                    Dim k As Integer
                    For k = 8 To 15
                        If (data(2 + i * 2) And 2 ^ (k - 8)) > 0 Then
                            returnObj.buttonJoysActivated(i, k) = True
                        End If
                    Next
                Next

                Dim l As Integer
                ' arrayIndex and bitIndex walk 60 bits packed contiguously from byte 9, which ends
                ' at bit 3 of byte 16.
                Dim arrayIndex As Integer = 0
                Dim bitIndex As Integer = 0
                For l = 0 To 59
                    If (data(9 + arrayIndex) And 2 ^ (bitIndex)) > 0 Then
                        ' Each player gets 15 keyboard bits, so column 15 stays False; for example
                        ' l = 17 reads byte 11, bit 1, and sets player 1, button 2.
                        returnObj.buttonKeybActivated(Fix(l / 15), l Mod 15) = True
                    End If
                    bitIndex += 1
                    If bitIndex > 7 Then
                        bitIndex = 0
                        arrayIndex += 1
                    End If
                Next
                ' These two bytes directly follow the keyboard mask, which ends in byte 16.
                returnObj.debaucingValue = data(17)
                returnObj.shiftKey = data(18)
                returnObj.config2Valid = True

            Case TelleLorCMD.CMD_GET_KEYCODES1
                ' The array is created anew, so only row 0 is filled and the other rows stay
                ' Nothing.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(0, j) = New keyValue4
                    ' Each button takes two bytes, a modifier and then a key code, so button 14
                    ' reads bytes 29 and 30.
                    returnObj.keycodes(0, j).modifierMode = data(1 + j * 2)
                    returnObj.keycodes(0, j).keyCode = data(1 + j * 2 + 1)
                Next

                returnObj.keycodes1Valid = True

            Case TelleLorCMD.CMD_GET_KEYCODES2
                ' Same layout as the first key-code packet, but it fills row 1.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(1, j) = New keyValue4
                    returnObj.keycodes(1, j).modifierMode = data(1 + j * 2)
                    returnObj.keycodes(1, j).keyCode = data(1 + j * 2 + 1)
                Next

                returnObj.keycodes2Valid = True

            Case TelleLorCMD.CMD_GET_KEYCODES3
                ' Same layout, filling row 2.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(2, j) = New keyValue4
                    returnObj.keycodes(2, j).modifierMode = data(1 + j * 2)
                    returnObj.keycodes(2, j).keyCode = data(1 + j * 2 + 1)
                Next

                returnObj.keycodes3Valid = True

            Case TelleLorCMD.CMD_GET_KEYCODES4
                ' Same layout, filling row 3.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(3, j) = New keyValue4
                    returnObj.keycodes(3, j).modifierMode = data(1 + j * 2)
                    returnObj.keycodes(3, j).keyCode = data(1 + j * 2 + 1)
                Next

                returnObj.keycodes4Valid = True

            Case TelleLorCMD.CMD_GET_SHIFT_KEYCODES1
                ' Like the normal key-code packet for row 0, but it sets only the shift fields;
                ' the keyValue4 objects are new, so their normal key fields keep their defaults.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(0, j) = New keyValue4
                    returnObj.keycodes(0, j).modifierShiftMode = data(1 + j * 2)
                    returnObj.keycodes(0, j).shiftKeyCode = data(1 + j * 2 + 1)
                Next

                returnObj.shiftKeycodes1Valid = True

            Case TelleLorCMD.CMD_GET_SHIFT_KEYCODES2
                ' Shift key codes for row 1, with the same layout.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(1, j) = New keyValue4
                    returnObj.keycodes(1, j).modifierShiftMode = data(1 + j * 2)
                    returnObj.keycodes(1, j).shiftKeyCode = data(1 + j * 2 + 1)
                Next

                returnObj.shiftKeycodes2Valid = True

            Case TelleLorCMD.CMD_GET_SHIFT_KEYCODES3
                ' Shift key codes for row 2, with the same layout.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(2, j) = New keyValue4
                    returnObj.keycodes(2, j).modifierShiftMode = data(1 + j * 2)
                    returnObj.keycodes(2, j).shiftKeyCode = data(1 + j * 2 + 1)
                Next

                returnObj.shiftKeycodes3Valid = True

            Case TelleLorCMD.CMD_GET_SHIFT_KEYCODES4
                ' Shift key codes for row 3, with the same layout.
                ReDim returnObj.keycodes(3, 14)
                Dim j As Integer
                For j = 0 To 14
                    returnObj.keycodes(3, j) = New keyValue4
                    returnObj.keycodes(3, j).modifierShiftMode = data(1 + j * 2)
                    returnObj.keycodes(3, j).shiftKeyCode = data(1 + j * 2 + 1)
                Next

                returnObj.shiftKeycodes4Valid = True
        End Select

        ' Only the arrays and the Valid flag of the matched section are filled in.
        Return returnObj
    End Function

    Public Shared Sub deserialize(ByRef data As Byte(), ByVal playerNumber As Integer, ByRef joyobj As Joystick10B1POVObjects)

    End Sub

    Public Shared Sub deserialize(ByRef data As Byte(), ByRef joyobj As Joystick10B1POVObjects())

    End Sub

End Class
