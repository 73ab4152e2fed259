''' <summary>
''' Edits the settings of one USB Puzzle Plus SL button. TelleLor2PATSAMView passes in what
''' DeserializeButtonConfig reads and applies the result with saveNewButtonConfig.
''' </summary>
Public Class FormConfigPuzzlePlusSL

    Private keyCodes As ArrayList = New ArrayList

    ''' <summary>
    ''' Shows the button's settings modally. OK returns them as edited with saveConfig True; Cancel
    ''' returns them unchanged with saveConfig False. A key code with no name in the list keeps its
    ''' value.
    ''' </summary>
    Public Function ShowButtonConfig(config As button2PSLConfig, texts As Dictionary(Of String, String)) As button2PSLConfig
        Me.Text = String.Format(texts("TelleLorPlusSLButtonTitle"), config.buttonNumber)
        Me.ChkNANC.Text = texts("TelleLorPlusSLButtonNANC")
        Me.ChkJoystick.Text = texts("TelleLorPlusSLButtonJoystick")
        Me.ChkKeyboard.Text = texts("TelleLorPlusSLButtonKeyboard")
        Me.ChkWakeUp.Text = texts("TelleLorPlusSLButtonWakeUp")
        Me.ChkAutofire.Text = texts("TelleLorPlusSLButtonAutofire")
        Me.ChkShiftKey.Text = texts("TelleLorPlusSLButtonIsShiftKey")
        Me.LblKey.Text = texts("TelleLorPlusSLButtonKey")
        Me.LblShiftKey.Text = texts("TelleLorPlusSLButtonShiftKeyCode")
        Me.BtnOK.Text = texts("TelleLorPlusSLButtonOK")
        Me.BtnCancel.Text = texts("TelleLorPlusSLButtonCancel")

        ' Only codes 0 to 255 that have a keyString are listed, so list positions are not key codes.
        For loopCount = 0 To 255
            Dim aKeyV = New keyValue4
            aKeyV.noMultimediaKeys = True
            aKeyV.modifierMode = modifiers.none
            aKeyV.keyCode = loopCount
            If aKeyV.keyString <> Nothing Then
                Me.keyCodes.Add(aKeyV)
                Me.ComboKeys.Items.Add(aKeyV.keyString)
                Me.ComboShiftKeys.Items.Add(aKeyV.keyString)
            End If
        Next

        Me.ChkNANC.Checked = config.na_nc
        Me.ChkJoystick.Checked = config.joy_enabled
        Me.ChkKeyboard.Checked = config.keyb_enabled
        Me.ChkWakeUp.Checked = config.wakeup
        Me.ChkAutofire.Checked = config.autofire
        Me.ChkShiftKey.Checked = config.isShiftKey
        For index = 0 To Me.keyCodes.Count - 1
            If Me.keyCodes(index).keyCode = config.keycode.normalKey Then Me.ComboKeys.SelectedIndex = index
            If Me.keyCodes(index).keyCode = config.shift_keycode.normalKey Then Me.ComboShiftKeys.SelectedIndex = index
        Next
        ' Item n of each list is modifier bit n: 1 LC, 2 LS, 4 LA, 8 LG, 16 RC, 32 RS, 64 RA, 128 RG.
        For bit = 0 To 7
            Me.ListModifiers.SetItemChecked(bit, config.keycode.modKeys And (1 << bit))
            Me.ListShiftModifiers.SetItemChecked(bit, config.shift_keycode.modKeys And (1 << bit))
        Next

        config.saveConfig = (Me.ShowDialog() = DialogResult.OK)
        If config.saveConfig Then
            config.na_nc = Me.ChkNANC.Checked
            config.joy_enabled = Me.ChkJoystick.Checked
            config.keyb_enabled = Me.ChkKeyboard.Checked
            config.wakeup = Me.ChkWakeUp.Checked
            config.autofire = Me.ChkAutofire.Checked
            config.isShiftKey = Me.ChkShiftKey.Checked
            If Me.ComboKeys.SelectedIndex >= 0 Then config.keycode.normalKey = Me.keyCodes(Me.ComboKeys.SelectedIndex).keyCode
            If Me.ComboShiftKeys.SelectedIndex >= 0 Then config.shift_keycode.normalKey = Me.keyCodes(Me.ComboShiftKeys.SelectedIndex).keyCode
            config.keycode.modKeys = 0
            config.shift_keycode.modKeys = 0
            For bit = 0 To 7
                If Me.ListModifiers.GetItemChecked(bit) Then config.keycode.modKeys = config.keycode.modKeys Or (1 << bit)
                If Me.ListShiftModifiers.GetItemChecked(bit) Then config.shift_keycode.modKeys = config.shift_keycode.modKeys Or (1 << bit)
            Next
        End If
        Return config
    End Function

    ''' <summary>
    ''' Reads one button's settings from the device image, the inverse of
    ''' TelleLor2PATSAMView.saveNewButtonConfig: bank buttonNumber \ 8 and bit buttonNumber Mod 8
    ''' of each button mask, the modifier and key byte pairs at buttonNumber * 2, and shift_key.
    ''' </summary>
    Public Shared Function DeserializeButtonConfig(buttonNumber As Integer, device As TelleLor2PSLDevice) As button2PSLConfig
        Dim config As New button2PSLConfig
        Dim bank As Integer = buttonNumber \ 8
        Dim mask As Byte = 1 << (buttonNumber Mod 8)
        config.buttonNumber = buttonNumber
        config.na_nc = device.button_na_nc(bank) And mask
        config.joy_enabled = device.button_joy_enabled(bank) And mask
        config.keyb_enabled = device.button_keyb_enabled(bank) And mask
        config.autofire = device.autofire_config(bank) And mask
        config.isShiftKey = (device.shift_key = buttonNumber)
        config.keycode.modKeys = device.keyb_keycodes(buttonNumber * 2)
        config.keycode.normalKey = device.keyb_keycodes(buttonNumber * 2 + 1)
        config.shift_keycode.modKeys = device.keyb_shift_keycodes(buttonNumber * 2)
        config.shift_keycode.normalKey = device.keyb_shift_keycodes(buttonNumber * 2 + 1)
        ' The wake-up table of saveNewButtonConfig: player 1 buttons 0..14 climb from bank 1 bit 2,
        ' player 2 buttons 16..30 run down from bank 4 bit 7 into bank 3.
        If buttonNumber < 15 Then
            config.wakeup = device.wakeupkeys(1 + (buttonNumber + 2) \ 8) And (1 << ((buttonNumber + 2) Mod 8))
        ElseIf buttonNumber > 15 Then
            config.wakeup = device.wakeupkeys(4 - (buttonNumber - 16) \ 8) And (128 >> ((buttonNumber - 16) Mod 8))
        End If
        Return config
    End Function

End Class
