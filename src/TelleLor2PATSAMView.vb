' Provides a user control that shows and edits the configuration of a two-player HID input device
' wrapped by TelleLor2PATSAM, and lights its buttons live as they are pressed. The caller first
' passes an HidDevice to initialize and then calls startRefreshingDevice, which opens the device,
' reads its configuration and keeps the resulting deviceConfig object as the in-memory copy that
' the checkboxes, the debouncing combo and the per-button dialog all edit. A 50 ms forms timer
' polls the joystick report and recolours the thirty generated buttons. Edits stay in memory until
' the save button writes them to the device and then asks it to store them. stopRefreshingDevice
' stops the timer, releases the device and disposes the control itself.
Imports System.Threading
Imports LibUsbDotNet
Imports LibUsbDotNet.Info
Imports LibUsbDotNet.Main


Public Class TelleLor2PATSAMView
    Inherits System.Windows.Forms.UserControl

    Public Shared MyUsbDevice As UsbDevice
    Public Delegate Sub SetViewDeviceData(data As [Byte]())
    ''' <summary>
    ''' Wrapper around the HID device; its own _myDev field is the HidDevice that is opened, closed
    ''' and disposed here. It is Nothing until initialize runs, so any method that dereferences it
    ''' throws before then.
    ''' </summary>
    Protected Friend _myDev As TelleLor2PATSAM
    Private keyCodes As ArrayList = New ArrayList
    ''' <summary>
    ''' Thirty entries, indexes 0 to 29. keyValues hands out this same array instead of a copy, so
    ''' callers share it.
    ''' </summary>
    Protected Friend _keyValues As keyValue4() = New keyValue4(29) {}
    Protected Friend debauncingValue As Integer = 0
    ''' <summary>
    ''' &amp;HFF is the "no shift key" marker, the same marker saveNewButtonConfig writes into
    ''' deviceConfig.shift_key.
    ''' </summary>
    Protected Friend shiftKey As Byte = &HFF
    Protected Friend wakeUpKeys As Byte() = New Byte(2) {}
    ''' <summary>
    ''' Set by startRefreshingDevice. Every handler in this control reads it or changes it in place,
    ''' and the device only receives those changes when WriteConfigurationData is called.
    ''' </summary>
    Protected Friend deviceConfig As TelleLor2PSLDevice
    Private _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions
    Private lastDeviceData As [Byte]() = New [Byte](31) {}
    Private restoreData As [Byte]() = New [Byte](31) {}
    ''' <summary>
    ''' A Windows Forms timer, so its ticks run on the UI thread and can touch controls directly.
    ''' Stopping it in stopRefreshingDevice keeps it from polling a closed device.
    ''' </summary>
    Private TimerRefresh As New System.Windows.Forms.Timer
    Private config As [Byte]() = New [Byte](56) {}


    ''' <summary>
    ''' Leaving the control tears everything down, including disposing the control, so the view
    ''' cannot be shown again afterwards.
    ''' </summary>
    Private Sub TelleLor2PATSAMView_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Call stopRefreshingDevice()
    End Sub

    Private Sub TelleLor2PATSAMView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception while the layout is built is swallowed, which can leave the control with
        ' only some of its generated buttons.
        Try

            Me.Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
            Me.Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
            Me.Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))

            ' Builds the player 1 row, P1B00 to P1B14, at top 264 and 28 pixels apart starting at
            ' x=180. The two-digit names are the keys that getButtonNumberFromSender, the
            ' visibility checks and the live-state painter use to find these buttons.
            For loopCount = 0 To 14
                Dim newButton1 As Button = New Button
                newButton1.Name = "P1B" + loopCount.ToString("D2")
                newButton1.Left = 180 + (loopCount * 28)
                newButton1.Top = 264
                newButton1.Width = 26
                newButton1.Height = 24
                newButton1.BackColor = Color.PaleGreen
                newButton1.Visible = True
                newButton1.AutoSize = False
                newButton1.TextAlign = ContentAlignment.MiddleCenter
                newButton1.Font = New Font("Arial", 11, FontStyle.Bold)
                ' Indexes 0 to 3 get arrows and the rest get digits from Chr(48 + ((i - 3) Mod
                ' 10)). For example, i=4 gives "1" and i=12 gives "9". For i=13 the text is preset
                ' to "1" and the formula appends "0", giving "10", so i=14 gives "11". The
                ' two-character labels get a smaller font.
                Select Case loopCount
                    Case 0
                        newButton1.Text = "▲"
                    Case 1
                        newButton1.Text = "►"
                    Case 2
                        newButton1.Text = "▼"
                    Case 3
                        newButton1.Text = "◄"
                    Case Else
                        newButton1.Font = New Font("Arial", 9, FontStyle.Bold)

                        If loopCount > 12 Then
                            newButton1.Font = New Font("Arial", 6.5, FontStyle.Bold)
                            newButton1.Text = "1"

                        End If

                        newButton1.Text += Chr(48 + ((loopCount - 3) Mod 10))
                End Select
                newButton1.FlatStyle = FlatStyle.Flat
                Me.Controls.Add(newButton1)
                newButton1.Visible = True
                newButton1.BringToFront()
                AddHandler newButton1.Click, AddressOf Me.ButtonClicked
                AddHandler newButton1.KeyPress, AddressOf Me.ButtonKeyPressed

            Next

            ' Builds the player 2 row at top 50, with the same spacing and labels, but the four
            ' arrows are in a different order than in player 1.
            For loopCount = 0 To 14
                Dim newButton2 As Button = New Button
                newButton2.Name = "P2B" + loopCount.ToString("D2")
                newButton2.Left = 180 + (loopCount * 28)
                newButton2.Top = 50
                newButton2.Width = 26
                newButton2.Height = 24
                newButton2.BackColor = Color.PaleGreen
                newButton2.Visible = True
                newButton2.AutoSize = False
                newButton2.TextAlign = ContentAlignment.MiddleCenter
                newButton2.Font = New Font("Arial", 11, FontStyle.Bold)
                Select Case loopCount
                    Case 0
                        newButton2.Text = "▼"
                    Case 1
                        newButton2.Text = "◄"
                    Case 2
                        newButton2.Text = "▲"
                    Case 3
                        newButton2.Text = "►"
                    Case Else
                        newButton2.Font = New Font("Arial", 9, FontStyle.Bold)
                        If loopCount > 12 Then
                            newButton2.Font = New Font("Arial", 6.5, FontStyle.Bold)
                            newButton2.Text = "1"
                        End If
                        newButton2.Text += Chr(48 + ((loopCount - 3) Mod 10))
                End Select
                newButton2.FlatStyle = FlatStyle.Flat
                Me.Controls.Add(newButton2)
                newButton2.Visible = True
                newButton2.BringToFront()
                AddHandler newButton2.Click, AddressOf Me.ButtonClicked
                AddHandler newButton2.KeyPress, AddressOf Me.ButtonKeyPressed
            Next

            Me.LblDebouncing.Text = Form1.lenguageDictionary("TelleLorPlusSLDebouncingText")
            ' Item 0 means disabled and item n reads "n mS" for n from 1 to 64, so the selected
            ' index is the debouncing value itself (65 items, indexes 0 to 64).
            Me.CmbDebouncing.Items.Add(Form1.lenguageDictionary("TelleLorPlusSLDebouncingDisabled"))
            For loopCount = 1 To 64
                Me.CmbDebouncing.Items.Add(String.Format(CType(loopCount, String)) & " mS")
            Next
            AddHandler Me.TimerRefresh.Tick, AddressOf Me.TimerRefreshTick
            Me.TimerRefresh.Interval = 50
            Me.TimerRefresh.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the passed device if it is already open before wrapping it, so startRefreshingDevice
    ''' can open it again. The ByRef argument is never reassigned.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)


        If Not IsNothing(objectWatched) AndAlso objectWatched.IsOpen Then
            objectWatched.CloseDevice()
        End If
        Me._myDev = New TelleLor2PATSAM(objectWatched)

        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Must follow initialize, because _myDev is dereferenced here without a check. If the wrapper
    ''' holds no HidDevice, the configuration is not read and deviceConfig stays unset.
    ''' </summary>
    Public Sub startRefreshingDevice(artWorkOptions As MediaOptions)
        Me._artWorkOptions = artWorkOptions

        If IsNothing(_myDev._myDev) Then
        Else
            If Not _myDev._myDev.IsOpen Then
                Me._myDev._myDev.OpenDevice()
            End If
            Me._myDev.DeserializeConfigurationData(_myDev.ReadConfiguration)
            ' From here on, deviceConfig is the object the wrapper itself holds, so changes made
            ' through this control are the ones WriteConfigurationData later sends.
            Me.deviceConfig = Me._myDev.devicePuzzle
            Me._firstDeviceData = True
            Call Me.showDeviceCurrentConfig()
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. Stopping the timer first prevents a tick from reading a device that is
    ''' being closed. The media-player close ignores any error, including an unset _artWorkOptions.
    ''' The final Dispose ends the life of this control.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        Me.TimerRefresh.Stop()
        If Not IsNothing(Me._myDev._myDev) Then
            If Me._myDev._myDev.IsOpen Then
                Me._myDev._myDev.CloseDevice()
            End If
            Me._myDev._myDev.Dispose()
        End If
        Try
            Me._artWorkOptions.getWMP().close()
        Catch ex As Exception

        End Try
        Me.Dispose()
    End Sub

    Public Function getDevice() As HidLibrary.HidDevice
        getDevice = Me._myDev._myDev
    End Function

    Public Sub showDeviceCurrentConfig()
        If IsNothing(Me._myDev) Then Exit Sub

        ' On Error Resume Next skips any failing line, for example when deviceConfig is not set
        ' yet, so the form shows whatever could be applied.
        On Error Resume Next


        ' Setting Checked raises CheckedChanged only when the value changes. The checkbox handlers
        ' store the new value before calling back into this method, so re-entry assigns the same
        ' value and stops there.
        Me.CJ1Enabled.Checked = Me.deviceConfig.deviceConfig.joystick1Enabled
        Me.CJ2Enabled.Checked = Me.deviceConfig.deviceConfig.joystick2Enabled
        Me.CKbdEnabled.Checked = Me.deviceConfig.deviceConfig.keyboardEnabled
        Me.ChkPOV1.Checked = Me.deviceConfig.deviceConfig.mapP1POV2Analog
        Me.ChkPOV2.Checked = Me.deviceConfig.deviceConfig.mapP2POV2Analog

        If Me.deviceConfig.deviceConfig.joystick1Enabled Then
            Me.CJ1Enabled.BackColor = System.Drawing.Color.LightGreen
            Me.CJ1Enabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLJ1Enabled"))
        Else
            Me.CJ1Enabled.BackColor = System.Drawing.Color.IndianRed
            Me.CJ1Enabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLJ1Disabled"))
        End If

        If Me.deviceConfig.deviceConfig.joystick2Enabled Then
            Me.CJ2Enabled.BackColor = System.Drawing.Color.LightGreen
            Me.CJ2Enabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLJ2Enabled"))
        Else
            Me.CJ2Enabled.BackColor = System.Drawing.Color.IndianRed
            Me.CJ2Enabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLJ2Disabled"))
        End If

        If Me.deviceConfig.deviceConfig.keyboardEnabled Then
            Me.CKbdEnabled.BackColor = System.Drawing.Color.LightGreen
            Me.CKbdEnabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLKbdEnabled"))
        Else
            Me.CKbdEnabled.BackColor = System.Drawing.Color.IndianRed
            Me.CKbdEnabled.Text = String.Format(Form1.lenguageDictionary("TelleLorPlusSLKbdDisabled"))
        End If

        ' Out-of-range values are clamped to the last item. For example, a stored value of 80
        ' selects index 64, and the SelectedIndexChanged handler then writes 64 back into
        ' deviceConfig.
        If Me.deviceConfig.deviceDebouncingValue < Me.CmbDebouncing.Items.Count Then
            Me.CmbDebouncing.SelectedIndex = Me.deviceConfig.deviceDebouncingValue
        Else
            Me.CmbDebouncing.SelectedIndex = Me.CmbDebouncing.Items.Count - 1
        End If

        checkJoystick1ButtonsVisibility()
        checkJoystick2ButtonsVisibility()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Button1.Enabled = False

        Try
            ' Sends the in-memory configuration and then asks the device to store it. Both steps
            ' must return True. Because Exit Sub runs inside Try, the Finally still pauses two
            ' seconds and re-enables the button. The sleep blocks the UI thread during that time.
            If Not Me._myDev.WriteConfigurationData() Then
                MsgBox("Cant write config")

                Exit Sub
            End If
            If Not Me._myDev.StoreConfigurationData() Then
                MsgBox("Cant save config")

                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        Finally
            System.Threading.Thread.Sleep(2000)
            Me.Button1.Enabled = True
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Proceeds only on OK. A missing HidDevice also ends the handler before anything is reset.
        If MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle"))) <> MsgBoxResult.Ok Then Exit Sub
        If IsNothing(Me._myDev._myDev) Then Exit Sub
        Me.Button2.Enabled = False
        Try

            ' Resets to defaults and writes them, waits two seconds, then reads the configuration
            ' back so the controls show what the device now reports. Unlike the save button, no
            ' StoreConfigurationData call is made here.
            Me._myDev.ResetConfigurationToDefault()
            If Not Me._myDev.WriteConfigurationData() Then
                MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            End If
            Thread.Sleep(2000)
            Me._myDev.DeserializeConfigurationData(Me._myDev.ReadConfiguration())
            Call showDeviceCurrentConfig()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        Finally
            Me.Button2.Enabled = True
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Re-reads the configuration from the device and redraws. A failure in either step
            ' shows the read-error message.
            Me._myDev.DeserializeConfigurationData(Me._myDev.ReadConfiguration())
            Call showDeviceCurrentConfig()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub

    Public Function keyValues() As keyValue4()
        keyValues = Me._keyValues
    End Function

    ''' <summary>
    ''' Keeps only those codes 0 to 255, without modifiers or multimedia keys, for which keyValue4
    ''' yields a key string.
    ''' </summary>
    Private Sub getKeyCodes()
        For loopCount = 0 To 255
            Dim aKeyV = New keyValue4
            aKeyV.noMultimediaKeys = True
            aKeyV.modifierMode = modifiers.none
            aKeyV.keyCode = loopCount
            If aKeyV.keyString <> Nothing Then
                Me.keyCodes.Add(aKeyV)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns True for an empty array as well, since the loop then never runs.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data As [Byte]()) As Boolean
        For Each number As Byte In data

            If Not number = 0 Then
                Return False
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds the dialog's input from the current deviceConfig for that button number. The result
    ''' is applied only when the dialog reports saveConfig, and even then only to memory.
    ''' </summary>
    Private Sub showButtonConfigDialog(aButton As Integer)
        Dim cfgForm As New FormConfigPuzzlePlusSL

        Dim cfgDevice As button2PSLConfig = cfgForm.ShowButtonConfig(FormConfigPuzzlePlusSL.DeserializeButtonConfig(aButton, deviceConfig), Form1.lenguageDictionary)

        If cfgDevice.saveConfig Then
            saveNewButtonConfig(cfgDevice)
        End If
    End Sub

    Private Sub ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call showButtonConfigDialog(getButtonNumberFromSender(sender))
    End Sub

    ''' <summary>
    ''' Any key press while one of the generated buttons has focus opens the same dialog as a click.
    ''' </summary>
    Private Sub ButtonKeyPressed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Call showButtonConfigDialog(getButtonNumberFromSender(sender))
    End Sub

    Private Sub checkJoystick1ButtonsVisibility()
        ' Player 1 buttons stay visible when either joystick 1 or the keyboard output is enabled.
        Dim isVisible As Boolean = IIf(Me.deviceConfig.deviceConfig.joystick1Enabled Or Me.deviceConfig.deviceConfig.keyboardEnabled, True, False)

        For loopCount = 0 To 14
            Me.ChkPOV1.Visible = isVisible
            Me.Controls("P1B" + loopCount.ToString("D2")).Visible = isVisible

        Next
    End Sub

    Private Sub checkJoystick2ButtonsVisibility()
        Dim isVisible As Boolean = IIf(Me.deviceConfig.deviceConfig.joystick2Enabled Or Me.deviceConfig.deviceConfig.keyboardEnabled, True, False)
        Me.ChkPOV2.Visible = isVisible

        For loopCount = 0 To 14

            Me.Controls("P2B" + loopCount.ToString("D2")).Visible = isVisible

        Next
    End Sub



    ''' <summary>
    ''' Stores the new state first and then redraws, so the colours, texts and button visibility
    ''' follow the checkbox.
    ''' </summary>
    Private Sub CJ1Enabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CJ1Enabled.CheckedChanged
        Me.deviceConfig.deviceConfig.joystick1Enabled = sender.Checked

        Call showDeviceCurrentConfig()
    End Sub

    Private Sub CJ2Enabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CJ2Enabled.CheckedChanged
        Me.deviceConfig.deviceConfig.joystick2Enabled = sender.Checked

        Call showDeviceCurrentConfig()
    End Sub

    Private Sub CKbdEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CKbdEnabled.CheckedChanged
        Me.deviceConfig.deviceConfig.keyboardEnabled = sender.Checked

        Call showDeviceCurrentConfig()
    End Sub

    ''' <summary>
    ''' The second character of the name picks the player offset and characters four and five are
    ''' the index. For example, "P2B05" gives 16 + 5 = 21 and "P1B14" gives 14. Player 2 therefore
    ''' starts at 16, not 15.
    ''' </summary>
    Private Function getButtonNumberFromSender(sender As Object) As Integer
        Dim pressedButton As Integer

        If Mid(CType(sender.name, String), 2, 1) = "1" Then pressedButton = 0
        If Mid(CType(sender.name, String), 2, 1) = "2" Then pressedButton = 16

        pressedButton = pressedButton + Convert.ToInt32(Mid(CType(sender.name, String), 4, 2))
        Return pressedButton

    End Function

    Private Sub saveNewButtonConfig(buttConfig As button2PSLConfig)
        ' Four flag arrays share one layout of one bit per button, eight buttons per byte. For
        ' button 21, bank = Floor(21 / 8) = 2 and mask = 1 << 5 = 32. Or sets the bit, and And
        ' with the inverted mask clears it.
        Dim bank As Integer = Math.Floor(buttConfig.buttonNumber / 8)
        Dim mask As Byte = 1 << (buttConfig.buttonNumber Mod 8)
        If buttConfig.autofire Then
            deviceConfig.autofire_config(bank) = deviceConfig.autofire_config(bank) Or mask
        Else
            deviceConfig.autofire_config(bank) = deviceConfig.autofire_config(bank) And (mask Xor &HFF)
        End If

        ' There is a single shift key. Clearing the flag resets it to &HFF only when this button
        ' was the shift key, so another button's shift role is left alone.
        If buttConfig.isShiftKey Then
            deviceConfig.shift_key = buttConfig.buttonNumber
        Else
            If deviceConfig.shift_key = buttConfig.buttonNumber Then
                deviceConfig.shift_key = &HFF
            End If
        End If

        If buttConfig.joy_enabled Then
            deviceConfig.button_joy_enabled(bank) = deviceConfig.button_joy_enabled(bank) Or mask
        Else
            deviceConfig.button_joy_enabled(bank) = deviceConfig.button_joy_enabled(bank) And (mask Xor &HFF)
        End If

        If buttConfig.keyb_enabled Then
            deviceConfig.button_keyb_enabled(bank) = deviceConfig.button_keyb_enabled(bank) Or mask
        Else
            deviceConfig.button_keyb_enabled(bank) = deviceConfig.button_keyb_enabled(bank) And (mask Xor &HFF)
        End If

        ' Two bytes per button, modifier byte then key code. Button 21 uses indexes 42 and 43, and
        ' the shifted codes use the same pair of indexes in their own array.
        deviceConfig.keyb_keycodes(buttConfig.buttonNumber * 2) = buttConfig.keycode.modKeys
        deviceConfig.keyb_keycodes(buttConfig.buttonNumber * 2 + 1) = buttConfig.keycode.normalKey

        If buttConfig.na_nc Then
            deviceConfig.button_na_nc(bank) = deviceConfig.button_na_nc(bank) Or mask
        Else
            deviceConfig.button_na_nc(bank) = deviceConfig.button_na_nc(bank) And (mask Xor &HFF)
        End If

        deviceConfig.keyb_shift_keycodes(buttConfig.buttonNumber * 2) = buttConfig.shift_keycode.modKeys
        deviceConfig.keyb_shift_keycodes(buttConfig.buttonNumber * 2 + 1) = buttConfig.shift_keycode.normalKey

        Dim wbank As Integer
        Dim wmask As Byte

        ' Wake-up bits use their own layout. Player 1 buttons 0 to 14 climb from bit 2 of byte 1
        ' through byte 2 to bit 0 of byte 3. Player 2 buttons 16 to 30 descend from bit 7 of byte
        ' 4 to bit 1 of byte 3. For example, button 21 maps to byte 4, mask 4.
        Select Case buttConfig.buttonNumber
            Case 0
                wbank = 1
                wmask = 4
            Case 1
                wbank = 1
                wmask = 8
            Case 2
                wbank = 1
                wmask = 16
            Case 3
                wbank = 1
                wmask = 32
            Case 4
                wbank = 1
                wmask = 64
            Case 5
                wbank = 1
                wmask = 128
            Case 6
                wbank = 2
                wmask = 1
            Case 7
                wbank = 2
                wmask = 2
            Case 8
                wbank = 2
                wmask = 4
            Case 9
                wbank = 2
                wmask = 8
            Case 10
                wbank = 2
                wmask = 16
            Case 11
                wbank = 2
                wmask = 32
            Case 12
                wbank = 2
                wmask = 64
            Case 13
                wbank = 2
                wmask = 128
            Case 14
                wbank = 3
                wmask = 1
            Case 16
                wbank = 4
                wmask = 128
            Case 17
                wbank = 4
                wmask = 64
            Case 18
                wbank = 4
                wmask = 32
            Case 19
                wbank = 4
                wmask = 16
            Case 20
                wbank = 4
                wmask = 8
            Case 21
                wbank = 4
                wmask = 4
            Case 22
                wbank = 4
                wmask = 2
            Case 23
                wbank = 4
                wmask = 1
            Case 24
                wbank = 3
                wmask = 128
            Case 25
                wbank = 3
                wmask = 64
            Case 26
                wbank = 3
                wmask = 32
            Case 27
                wbank = 3
                wmask = 16
            Case 28
                wbank = 3
                wmask = 8
            Case 29
                wbank = 3
                wmask = 4
            Case 30
                wbank = 3
                wmask = 2


        End Select

        If buttConfig.wakeup Then
            deviceConfig.wakeupkeys(wbank) = deviceConfig.wakeupkeys(wbank) Or wmask
        Else
            deviceConfig.wakeupkeys(wbank) = deviceConfig.wakeupkeys(wbank) And (wmask Xor &HFF)
        End If
    End Sub

    ''' <summary>
    ''' Only the in-memory setting changes and the view is not redrawn. The checkbox already shows
    ''' the new state.
    ''' </summary>
    Private Sub ChkPOV1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPOV1.CheckedChanged
        Me.deviceConfig.deviceConfig.mapP1POV2Analog = sender.Checked
    End Sub

    Private Sub ChkPOV2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPOV2.CheckedChanged
        Me.deviceConfig.deviceConfig.mapP2POV2Analog = sender.Checked
    End Sub

    Private Sub TimerRefreshTick(ByVal sender As Object, ByVal e As System.EventArgs)
        Call showDeviceButtonCurrentState()

    End Sub


    ''' <summary>
    ''' A Nothing report shows the error indicator and leaves the button colours as they were.
    ''' Otherwise the indicator is hidden and the buttons are repainted.
    ''' </summary>
    Private Sub showDeviceButtonCurrentState()
        Dim joyData As Byte() = Me._myDev.ReadJoystickData
        If joyData Is Nothing Then
            Me.BtnError.Visible = True
            Exit Sub
        End If
        Me.BtnError.Visible = False
        Try


            ' Bytes 0 and 1 hold player 1 and bytes 2 and 3 hold player 2, one bit per button. For
            ' index 10, that is byte 1 (or byte 3) with mask 1 << 2 = 4. A set bit paints the
            ' button white, and a clear bit paints it back to pale green. Exceptions, such as a
            ' short report, are ignored until the next tick.
            For loopCount = 0 To 14
                If (joyData(Math.Floor(loopCount / 8)) And (1 << (loopCount Mod 8))) Then
                    Me.Controls("P1B" + loopCount.ToString("D2")).backcolor = Color.White
                Else
                    Me.Controls("P1B" + loopCount.ToString("D2")).backcolor = Color.PaleGreen
                End If

                If (joyData(2 + (Math.Floor(loopCount / 8))) And (1 << (loopCount Mod 8))) Then
                    Me.Controls("P2B" + loopCount.ToString("D2")).backcolor = Color.White
                Else
                    Me.Controls("P2B" + loopCount.ToString("D2")).backcolor = Color.PaleGreen
                End If
            Next



        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The combo index is the debouncing value (0 means disabled), so it is stored unchanged.
    ''' </summary>
    Private Sub CmbDebouncing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDebouncing.SelectedIndexChanged
        Me.deviceConfig.deviceDebouncingValue = Me.CmbDebouncing.SelectedIndex
        Return
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Button4.Enabled = False
        Try

            ' Loads a preset configuration, then writes and stores it just like the save button.
            ' The controls are not redrawn afterwards.
            Me._myDev.ResetConfigurationToEvvorioMultiArcade()
            If Not Me._myDev.WriteConfigurationData() Then
                MsgBox("Cant write config")

                Exit Sub
            End If
            If Not Me._myDev.StoreConfigurationData() Then
                MsgBox("Cant save config")

                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        Finally
            System.Threading.Thread.Sleep(2000)
            Me.Button4.Enabled = True
        End Try
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim dr1 As DialogResult

        ' Only a Yes answer sends the bootloader request to the device. Any other answer leaves
        ' the handler without doing anything.
        dr1 = MessageBox.Show("Enter Bootloader mode?", "ENTER TO FIRMWARE UPGRADE MODE", _
           MessageBoxButtons.YesNo, _
           MessageBoxIcon.Exclamation)
        If dr1 = System.Windows.Forms.DialogResult.Yes Then

            Me._myDev.ask_enter_bootloader()

        Else

            Exit Sub

        End If
    End Sub


End Class
