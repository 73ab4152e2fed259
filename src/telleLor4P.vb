' Drives a four-player configuration window for a HID device. Once started, it keeps one
' asynchronous report read pending, hands each completed report to the UI thread, and compares it
' with the previous report to update four joystick views, the autofire rate track bar and the
' initial-autofire check box. The first nonzero report gets full view refreshes and the media
' info; later ones go through the silent refresh path. The button handlers build outgoing buffers
' from the views' models or from the last report, and writes made with Write carry a command at
' index 1. The NANC button writes a neutral configuration, then a one-shot timer reads the device
' back, remaps button bytes and writes the saved report back with them. initialize must run before
' startRefreshingDevice, and stopRefreshingDevice disposes both the device and the form.
Imports HidLibrary
Public Class TelleLor4P

    ''' <summary>
    ''' Size of one incoming report. Outgoing buffers built here use this as the upper bound, so
    ''' they hold 33 bytes, and AllAutoFireOFFAllNAButtons places read byte i at index i + 1.
    ''' </summary>
    Private Const ENDPOINT_DATA_SIZE As Integer = 32
    ''' <summary>
    ''' Divisor in both rate formulas, so calculateFiresPerSecond and calculatePauseDuration undo
    ''' each other up to truncation.
    ''' </summary>
    Private Const BUTTON_AUTOFIRE_STEP As Single = 3

    Dim _modelWatched As HidDevice 'modelo de los datos captados por el dispositivo
    Dim _viewJoystick1 As ViewJoystickPOVDigButt
    Dim _viewJoystick2 As ViewJoystickPOVDigButt
    Dim _viewJoystick3 As ViewJoystickPOVDigButt
    Dim _viewJoystick4 As ViewJoystickPOVDigButt
    ''' <summary>
    ''' True from startRefreshingDevice until the first nonzero report has been handled; it selects
    ''' the full refresh and triggers showMediaInfo.
    ''' </summary>
    Dim _firstDeviceData As Boolean
    Dim _artWorkOptions As MediaOptions
    ''' <summary>
    ''' Last nonzero report received. It starts all zero, so on the first report every nonzero byte
    ''' counts as changed in searchDeviceChanges.
    ''' </summary>
    Dim lastDeviceData(ENDPOINT_DATA_SIZE - 1) As Byte
    ''' <summary>
    ''' Copy of lastDeviceData taken when the NANC buffer is built; TmrDetect_Tick writes it back
    ''' with remapped button bytes.
    ''' </summary>
    Dim restoreData(ENDPOINT_DATA_SIZE - 1) As Byte
    Dim ToolTip As New ToolTip
    ''' <summary>
    ''' Autofire pause value, set from report bytes 10 and 11 or from the track bar, and sent by
    ''' ButtonSendData.
    ''' </summary>
    Dim pauseDuration As Integer = 0
    ''' <summary>
    ''' Autofire make value from report byte 12. Both rate formulas use it, so it must be current
    ''' before pauseDuration is converted.
    ''' </summary>
    Dim makeDuration As Integer = 0

    Private Sub TelleLor4P_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim position As Integer
        With Me
            .Size = New Size(680, 373)
        End With
        ' Each tab holds one joystick view found by its control key. The views get ids 0 to 3 in
        ' tab order, and each one later receives the full deserialized report.
        position = TabControl1.TabPages(0).Controls.IndexOfKey("ViewJoystickPOVDigButt")
        _ViewJoystick1 = TabControl1.TabPages(0).Controls(position)
        _ViewJoystick1.id = 0
        position = TabControl1.TabPages(1).Controls.IndexOfKey("ViewJoystickPOVDigButt2")
        _ViewJoystick2 = TabControl1.TabPages(1).Controls(position)
        _ViewJoystick2.id = 1
        position = TabControl1.TabPages(2).Controls.IndexOfKey("ViewJoystickPOVDigButt3")
        _ViewJoystick3 = TabControl1.TabPages(2).Controls(position)
        _ViewJoystick3.id = 2
        position = TabControl1.TabPages(3).Controls.IndexOfKey("ViewJoystickPOVDigButt4")
        _ViewJoystick4 = TabControl1.TabPages(3).Controls(position)
        _ViewJoystick4.id = 3
        ' Selects every tab once, from last to first, so each page has been shown before the first
        ' tab is left selected.
        TabControl1.SelectedIndex = 3
        TabControl1.SelectedIndex = 2
        TabControl1.SelectedIndex = 1
        TabControl1.SelectedIndex = 0

        'idioma
        ButtonIdentify.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonIdentify"))
        ButtonSendData.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonSendData"))
        ButtonNANC.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonNANC"))
        ButtonFactorySettings.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonFactorySettings"))
        ChkInitialAFConfig.Text = String.Format(Form1.lenguageDictionary("TelleLorCheckInitialAFConfig"))
        ' The fire-rate label shows a placeholder until a report sets the track bar.
        LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shots"), "?")
        LblShotsPerSecond.Text = String.Format(Form1.lenguageDictionary("TelleLorLabelStaticFiresPerSecond"))
    End Sub

    ''' <summary>
    ''' Only stores the device and shows the form; reading starts in startRefreshingDevice.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        _modelWatched = objectWatched
        Me.Visible = True
    End Sub

    Public Function getDevice() As HidDevice
        getDevice = _modelWatched
    End Function

    ''' <summary>
    ''' Keeps the media options even when no device is set, opens the device if needed and starts
    ''' the read chain; ReadDeviceData re-arms each following read.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_modelWatched) Then Exit Sub
        If Not _modelWatched.IsOpen Then _modelWatched.OpenDevice()
        _firstDeviceData = True
        _modelWatched.ReadReport(AddressOf ReadDeviceData)
    End Sub

    ''' <summary>
    ''' Callback of the asynchronous read. It queues the next read before handling this one, so a
    ''' read stays pending until the form is disposed or the device is cleared; failed reads are
    ''' dropped but still re-arm.
    ''' </summary>
    Private Sub ReadDeviceData(ByVal report As HidReport)
        If IsNothing(_modelWatched) Or Me.Disposing Or Me.IsDisposed Then Exit Sub
        _modelWatched.ReadReport(AddressOf ReadDeviceData)
        If report.ReadStatus = HidDeviceData.ReadStatus.Success Then RefreshViewDeviceData(report.Data)
    End Sub

    Public Delegate Sub SetViewDeviceData(data As Byte())
    ''' <summary>
    ''' Can be called from the read thread. It then re-invokes itself synchronously on the UI thread
    ''' and returns, and an exception during that hand-off, such as while the form closes, just ends
    ''' the call.
    ''' </summary>
    Public Sub RefreshViewDeviceData(ByVal data As Byte())
        If Me.Disposing Or Me.IsDisposed Then Exit Sub
        Try
            If Me.InvokeRequired Then
                Dim d As New SetViewDeviceData(AddressOf Me.RefreshViewDeviceData)
                Me.Invoke(d, New Object() {data})
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        ' All-zero or empty reports are ignored and leave lastDeviceData untouched.
        If ArrayZeroed(data) Then Exit Sub
        ' The comparison needs the previous report, so it runs before the copy. The copy takes
        ' lastDeviceData's 32 bytes, so data must be at least that long.
        Me.searchDeviceChanges(Me.lastDeviceData, data, _firstDeviceData)
        Array.Copy(data, lastDeviceData, Me.lastDeviceData.Count)
        ' showMediaInfo reads lastDeviceData, so it runs after the copy.
        If _firstDeviceData Then showMediaInfo()
        _firstDeviceData = False

    End Sub

    ''' <summary>
    ''' Both reports are deserialized so the views can compare them. The first report fully
    ''' refreshes every view; later ones use the silent path with old and new data.
    ''' </summary>
    Private Sub searchDeviceChanges(ByVal oldDeviceData As Byte(), ByVal newDeviceData As Byte(), ByVal firstSetting As Boolean)
        Dim oldJoystickData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(oldDeviceData)
        Dim newJoystickData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(newDeviceData)
        If firstSetting Then
            _ViewJoystick1.refreshData(newJoystickData)
            _ViewJoystick2.refreshData(newJoystickData)
            _ViewJoystick3.refreshData(newJoystickData)
            _ViewJoystick4.refreshData(newJoystickData)
        Else
            _ViewJoystick1.refreshSilentData(oldJoystickData, newJoystickData)
            _ViewJoystick2.refreshSilentData(oldJoystickData, newJoystickData)
            _ViewJoystick3.refreshSilentData(oldJoystickData, newJoystickData)
            _ViewJoystick4.refreshSilentData(oldJoystickData, newJoystickData)
        End If
        ' Updated before the rate is computed below, so the new make value enters the conversion.
        If oldDeviceData(12) <> newDeviceData(12) Then Me.makeDuration = newDeviceData(12)
        'calculando firesPerSecond
        If (oldDeviceData(10) = newDeviceData(10)) = False Or (oldDeviceData(11) = newDeviceData(11)) = False Then
            ' Byte 11 is the high byte and byte 10 the low byte: 0x01 and 0x31 give 256 + 49 =
            ' 305. The result is then clamped to the track bar range by converting the limit rate
            ' back into a pause value.
            pauseDuration = newDeviceData(11)
            pauseDuration *= 256
            pauseDuration += newDeviceData(10) 'unidades multiplicadas por 256, mas decimales
            If Me.calculateFiresPerSecond(pauseDuration) > Me.TrackBarTurboSpeed.Maximum Then pauseDuration = calculatePauseDuration(Me.TrackBarTurboSpeed.Maximum)
            If Me.calculateFiresPerSecond(pauseDuration) < Me.TrackBarTurboSpeed.Minimum Then pauseDuration = calculatePauseDuration(Me.TrackBarTurboSpeed.Minimum)
            Dim tmpFires As Integer = calculateFiresPerSecond(pauseDuration)
            ' A result of -1 (pause and make both zero) or 0 leaves the track bar as it is. A new
            ' value raises TrackBarTurboSpeed_ValueChanged, which recomputes pauseDuration from
            ' the whole-number rate: pause 305 with make 0 gives rate 1, so pauseDuration becomes
            ' Fix(333.3 / 1) = 333.
            If tmpFires > 0 Then Me.TrackBarTurboSpeed.Value = tmpFires
            refreshLblFiresPerSecond()
        End If
        ' Only a change in bit 0x20 of byte 1 touches the check box, so a user edit survives
        ' reports where that bit stays the same.
        If (oldDeviceData(1) And &H20) <> (newDeviceData(1) And &H20) Then
            If (Convert.ToBoolean(newDeviceData(1) And &H20)) Then
                Me.ChkInitialAFConfig.Checked = True
            Else
                Me.ChkInitialAFConfig.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes and disposes the device, closes the media player while ignoring any error, and
    ''' disposes the form. After that ReadDeviceData stops re-arming because the form reports
    ''' IsDisposed.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(_modelWatched) Then
            If _modelWatched.IsOpen Then _modelWatched.CloseDevice()
            _modelWatched.Dispose()
        End If
        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a 33-byte buffer in which index 2 holds 32, indices 3 to 10 hold 0xFF and 11 to 13
    ''' hold fixed values. Indices 0 and 1 stay zero, and the caller puts the command in index 1.
    ''' Indices 11 to 13 line up with read bytes 10 to 12, the autofire values, as in
    ''' AllAutoFireOFFAllNAButtons.
    ''' </summary>
    Public Function SerializeDefautData() As Byte()
        Dim defaultData(ENDPOINT_DATA_SIZE) As Byte
        defaultData(2) = ENDPOINT_DATA_SIZE
        defaultData(3) = &HFF
        defaultData(4) = &HFF
        defaultData(5) = &HFF
        defaultData(6) = &HFF
        defaultData(7) = &HFF
        defaultData(8) = &HFF
        defaultData(9) = &HFF
        defaultData(10) = &HFF
        defaultData(11) = &H31
        defaultData(12) = &H0
        defaultData(13) = &H11
        Return defaultData
    End Function

    ''' <summary>
    ''' Any change, from the user or from searchDeviceChanges, rewrites pauseDuration from the
    ''' whole-number rate and refreshes the label.
    ''' </summary>
    Private Sub TrackBarTurboSpeed_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBarTurboSpeed.ValueChanged
        Me.pauseDuration = calculatePauseDuration(Me.TrackBarTurboSpeed.Value)
        refreshLblFiresPerSecond()
    End Sub

    ''' <summary>
    ''' Rate = Fix(1000 / (pause + make) / 3). For example, pause 100 and make 11 give 1000 / 111 /
    ''' 3 = 3.003, so 3. Returns -1 when both are zero instead of dividing by zero.
    ''' </summary>
    Public Function calculateFiresPerSecond(ByVal pauseDelay As Integer) As Integer
        If (pauseDelay = 0 And Me.makeDuration = 0) = True Then
            Return -1
        Else
            Return Fix(1000 / (pauseDelay + Me.makeDuration) / BUTTON_AUTOFIRE_STEP)
        End If
    End Function

    Private Sub refreshLblFiresPerSecond()
        ' Uses the singular text only for a rate of 1.
        If Me.TrackBarTurboSpeed.Value <> 1 Then
            Me.LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shots"), Me.TrackBarTurboSpeed.Value)
        Else
            Me.LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shot"), Me.TrackBarTurboSpeed.Value)
        End If
    End Sub

    ''' <summary>
    ''' Inverse of calculateFiresPerSecond: Fix(333.33 / rate - make). Rate 3 with make 11 gives
    ''' Fix(111.11 - 11) = 100, which converts back to rate 3.
    ''' </summary>
    Public Function calculatePauseDuration(ByVal FiresPerSecond As Integer) As Integer
        Return Fix((1000 / BUTTON_AUTOFIRE_STEP) / FiresPerSecond - Me.makeDuration)
    End Function

    Public Sub SetToolTip(tt As ToolTip, message As String)
        ApplyToolTipToChildControls(Me, tt, message)
    End Sub

    ''' <summary>
    ''' Sets the tooltip on every descendant control. The recursion runs for each child and does
    ''' nothing for children that have no controls.
    ''' </summary>
    Private Sub ApplyToolTipToChildControls(ByVal parent As Control, ByVal tt As ToolTip, ByVal message As String)
        For Each c As Control In parent.Controls
            tt.SetToolTip(c, message)
            If parent.HasChildren Then ApplyToolTipToChildControls(c, tt, message)
        Next
    End Sub

    ''' <summary>
    ''' Returns the restoreData array itself, so writes into the result change restoreData.
    ''' </summary>
    Public Function restoreDeviceData() As Byte()
        restoreDeviceData = restoreData
    End Function

    ''' <summary>
    ''' Copies each view's model into a fresh config object and writes it. Nothing is sent unless
    ''' the device is open.
    ''' </summary>
    Private Sub ButtonSendData_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSendData.Click
        If IsNothing(_modelWatched) Then Exit Sub
        If Not _modelWatched.IsOpen Then Exit Sub
        Dim DeviceClass As New TelleLorDeserializeData
        ' Arrays sized for four players: 16 logic and autofire slots and 11 state slots per
        ' player.
        ReDim DeviceClass.autoFireEnabled(3)
        ReDim DeviceClass.POVState(3)
        ReDim DeviceClass.buttonLogic(3, 15)
        ReDim DeviceClass.buttonAutoFireEnabled(3, 15)
        ReDim DeviceClass.buttonState(3, 10)
        If Me.ChkInitialAFConfig.Checked Then
            DeviceClass.initialAutoFireCanEnableDisable = True
        Else
            DeviceClass.initialAutoFireCanEnableDisable = False
        End If
        'viewJoystick1
        DeviceClass.POVState(0) = _ViewJoystick1.modelObjects._POV.position
        DeviceClass.mapP1POV2Analog = _ViewJoystick1.modelObjects._RemapPOV2Analogs.value
        ' Autofire for a player is set only when its button 10 is in special mode.
        If _ViewJoystick1.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then DeviceClass.autoFireEnabled(0) = True
        ' View buttons 0 to 10 go to slots 4 to 14; slots 0 to 3 and 15 are left unset.
        For i As Integer = 0 To 10
            DeviceClass.buttonLogic(0, i + 4) = _ViewJoystick1.modelObjects._buttons(i).logic
            If _ViewJoystick1.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then DeviceClass.buttonAutoFireEnabled(0, i + 4) = True
        Next
        'viewJoystick2
        DeviceClass.POVState(1) = _ViewJoystick2.modelObjects._POV.position
        DeviceClass.mapP2POV2Analog = _ViewJoystick2.modelObjects._RemapPOV2Analogs.value
        If _ViewJoystick2.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then DeviceClass.autoFireEnabled(1) = True
        For i As Integer = 0 To 10
            DeviceClass.buttonLogic(1, i + 4) = _ViewJoystick2.modelObjects._buttons(i).logic
            If _ViewJoystick2.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then DeviceClass.buttonAutoFireEnabled(1, i + 4) = True
        Next
        'viewJoystick3
        DeviceClass.POVState(2) = _ViewJoystick3.modelObjects._POV.position
        If _ViewJoystick3.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then DeviceClass.autoFireEnabled(2) = True
        For i As Integer = 0 To 10
            DeviceClass.buttonLogic(2, i + 4) = _ViewJoystick3.modelObjects._buttons(i).logic
            If _ViewJoystick3.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then DeviceClass.buttonAutoFireEnabled(2, i + 4) = True
        Next
        'viewJoystick4
        DeviceClass.POVState(3) = _ViewJoystick4.modelObjects._POV.position
        If _ViewJoystick4.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then DeviceClass.autoFireEnabled(3) = True
        For i As Integer = 0 To 10
            DeviceClass.buttonLogic(3, i + 4) = _ViewJoystick4.modelObjects._buttons(i).logic
            If _ViewJoystick4.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then DeviceClass.buttonAutoFireEnabled(3, i + 4) = True
        Next

        ' Sends the pause and make values last held by the form, whether they came from the device
        ' or from the track bar.
        DeviceClass.autofirePauseDuration = pauseDuration
        DeviceClass.autofireMakeDuration = makeDuration
        If Not writeDeviceConfig(DeviceClass) Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, writes a configuration with autofire off and buttons cleared, then
    ''' disables the form and starts TmrDetect, which finishes the sequence. The form stays disabled
    ''' until the tick.
    ''' </summary>
    Private Sub ButtonNANC_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNANC.Click
        If IsNothing(_modelWatched) Then Exit Sub
        If Not _modelWatched.IsOpen Then Exit Sub
        Dim tmp As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("dontPressText")), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("dontPressTitle")))
        If tmp = MsgBoxResult.Cancel Then Exit Sub
        Dim data As Byte()
        data = AllAutoFireOFFAllNAButtons()
        data(1) = TelleLorCMD.CMD_SET_CONFIG1
        If Not _modelWatched.Write(data) Then
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Exit Sub
        Else
            Me.Enabled = False
            TmrDetect.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a 33-byte buffer from the last report shifted up by one index, and saves an unshifted
    ''' copy in restoreData for TmrDetect_Tick. Index 2 becomes 0, indices 3 to 10 become 255 and 14
    ''' to 21 become 0, while 11 to 13 keep read bytes 10 to 12. The caller sets index 1.
    ''' </summary>
    Public Function AllAutoFireOFFAllNAButtons() As Byte()
        Dim raWData(ENDPOINT_DATA_SIZE) As Byte
        For i = 0 To ENDPOINT_DATA_SIZE - 1 'duplicando valores originales a raWData
            raWData(i + 1) = Me.lastDeviceData(i)
        Next
        Array.Copy(Me.lastDeviceData, Me.restoreData, Me.restoreData.Length) 'guardando valores originales en objeto variable "restoreData"
        raWData(0) = 0 'write register to write (joystick config)
        For i = 0 To 7 'positions
            raWData(3 + i) = 255 '&HFF
        Next
        raWData(2) = 0 'data lenght
        raWData(11) = lastDeviceData(10) '&H31 turbo rate
        raWData(12) = lastDeviceData(11) '&H0 autofire flags
        raWData(13) = lastDeviceData(12) '&H11 autofire duration / make duration 
        For i = 0 To 7 'buttons
            raWData(14 + i) = 0 '&H0
        Next
        Return raWData
    End Function

    ''' <summary>
    ''' One-shot: the timer is stopped first, and every exit path re-enables the form.
    ''' </summary>
    Private Sub TmrDetect_Tick(sender As System.Object, e As System.EventArgs) Handles TmrDetect.Tick
        TmrDetect.Enabled = False
        If IsNothing(_modelWatched) Then
            Me.Enabled = True
            Exit Sub
        End If
        If Not _modelWatched.IsOpen Then
            Me.Enabled = True
            Exit Sub
        End If
        Dim report As New HidReport(ENDPOINT_DATA_SIZE) 'reporte a leerr
        report.ReportId = &H0 'reporte del tipo general
        ' Synchronous read; the returned report replaces the one created above. Detection fails if
        ' the read fails or if the low nibble of byte 1 is nonzero.
        report = _modelWatched.ReadReport()
        If report.ReadStatus <> HidDeviceData.ReadStatus.Success Or (report.Data(1) And &HF) <> 0 Then
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If

        ' Eight bytes starting at report index 13. Only indices 0, 2, 4 and 6 are remapped below,
        ' and the odd ones are written back as read.
        Dim deviceData(7) As Byte 'solo 8 tipos de botón
        For i = 0 To deviceData.Count - 1
            deviceData(i) = report.Data(13 + i)
        Next
        Dim tmp As Byte = 0 'nuevo botón para el reporte a crear
        ' Maps low nibble values 0 to 7 to 1, 3, 2, 6, 4, 0xC, 8 and 9, and clears the nibble for
        ' 8 to 15. The high nibble is kept because And binds before Or. For example, 0x25 has low
        ' nibble 5 and becomes 0x2C.
        Select Case (deviceData(0) And &HF)
            Case &H0
                tmp = tmp Or &H1
            Case &H1
                tmp = tmp Or &H3
            Case &H2
                tmp = tmp Or &H2
            Case &H3
                tmp = tmp Or &H6
            Case &H4
                tmp = tmp Or &H4
            Case &H5
                tmp = tmp Or &HC
            Case &H6
                tmp = tmp Or &H8
            Case &H7
                tmp = tmp Or &H9
            Case Else
                tmp = tmp And &HF0

        End Select
        deviceData(0) = deviceData(0) And &HF0 Or tmp

        tmp = 0 'nuevo botón para el reporte a crear
        ' The same nibble mapping is applied to the bytes at indices 2, 4 and 6 in turn.
        Select Case (deviceData(2) And &HF)
            Case &H0
                tmp = tmp Or &H1
            Case &H1
                tmp = tmp Or &H3
            Case &H2
                tmp = tmp Or &H2
            Case &H3
                tmp = tmp Or &H6
            Case &H4
                tmp = tmp Or &H4
            Case &H5
                tmp = tmp Or &HC
            Case &H6
                tmp = tmp Or &H8
            Case &H7
                tmp = tmp Or &H9
            Case Else
                tmp = tmp And &HF0

        End Select
        deviceData(2) = deviceData(2) And &HF0 Or tmp

        tmp = 0 'nuevo botón para el reporte a crear
        Select Case (deviceData(4) And &HF)
            Case &H0
                tmp = tmp Or &H1
            Case &H1
                tmp = tmp Or &H3
            Case &H2
                tmp = tmp Or &H2
            Case &H3
                tmp = tmp Or &H6
            Case &H4
                tmp = tmp Or &H4
            Case &H5
                tmp = tmp Or &HC
            Case &H6
                tmp = tmp Or &H8
            Case &H7
                tmp = tmp Or &H9
            Case Else
                tmp = tmp And &HF0

        End Select
        deviceData(4) = deviceData(4) And &HF0 Or tmp

        tmp = 0 'nuevo botón para el reporte a crear
        Select Case (deviceData(6) And &HF)
            Case &H0
                tmp = tmp Or &H1
            Case &H1
                tmp = tmp Or &H3
            Case &H2
                tmp = tmp Or &H2
            Case &H3
                tmp = tmp Or &H6
            Case &H4
                tmp = tmp Or &H4
            Case &H5
                tmp = tmp Or &HC
            Case &H6
                tmp = tmp Or &H8
            Case &H7
                tmp = tmp Or &H9
            Case Else
                tmp = tmp And &HF0

        End Select
        deviceData(6) = deviceData(6) And &HF0 Or tmp

        Dim raWData(ENDPOINT_DATA_SIZE - 1) As Byte
        ' The allocation above is replaced by the restoreData array, so these writes change
        ' restoreData itself. The remapped bytes return to indices 13 to 20, the same unshifted
        ' positions they were read from.
        raWData = restoreDeviceData()
        raWData(0) = &H1 'write register to write (joystick config)
        For i = 0 To deviceData.Count - 1 'buttons
            raWData(13 + i) = deviceData(i)
        Next
        ' The report object that was read is reused for the write, with its data overwritten by
        ' the restored bytes.
        Array.Copy(raWData, report.Data, report.Data.Count)

        If Not _modelWatched.WriteReport(report) Then
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If
        Me.Enabled = True
        MsgBox(String.Format(Form1.lenguageDictionary("detectionSuccessText")), MsgBoxStyle.Information, String.Format(Form1.lenguageDictionary("detectionSuccessTitle")))
    End Sub

    ''' <summary>
    ''' Serializes the config, puts the command in index 1 and writes it. Any exception, from
    ''' serializing or from writing, yields False.
    ''' </summary>
    Private Function writeDeviceConfig(ByVal deviceDesesializedData As TelleLorDeserializeData) As Boolean
        writeDeviceConfig = False
        Dim data As Byte()
        Try
            data = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)
            data(1) = TelleLorCMD.CMD_SET_CONFIG1
            writeDeviceConfig = _modelWatched.Write(data)
        Catch ex As Exception
            writeDeviceConfig = False
        End Try
        Return writeDeviceConfig
    End Function

    ''' <summary>
    ''' After confirmation and with an open device, writes the default buffer; no message follows
    ''' either way.
    ''' </summary>
    Private Sub ButtonFactorySettings_Click(sender As System.Object, e As System.EventArgs) Handles ButtonFactorySettings.Click
        Dim tmp As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        If tmp = MsgBoxResult.Cancel Then Exit Sub
        If IsNothing(_modelWatched) Then Exit Sub
        If Not _modelWatched.IsOpen Then Exit Sub
        Dim data(ENDPOINT_DATA_SIZE) As Byte
        data = SerializeDefautData()
        data(1) = TelleLorCMD.CMD_SET_CONFIG1
        _modelWatched.Write(data)
    End Sub

    ''' <summary>
    ''' Runs once, on the first report. The label and theme are set only when audio is allowed and a
    ''' player exists. A firmware version whose second character is "r", such as "1r2", is shown as
    ''' v1.2 and starts the theme file in the Media\Audio folder under the startup path. Any other
    ''' version is shown whole. Any error ends the method silently.
    ''' </summary>
    Private Sub showMediaInfo()
        Dim tmp As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(Me.lastDeviceData)
        If IsNothing(_artWorkOptions) Then Exit Sub
        ' Late-bound, so the player's settings and URL are resolved at run time.
        Dim WMP
        Try
            WMP = _artWorkOptions.getWMP
            If _artWorkOptions.canPlayAudio = True And IsNothing(WMP) = False Then
                WMP.settings.volume = 40
                If Mid(tmp.firmVersion, 2, 1) = "r" Then '(ryu edition)
                    Me.LblInfo.Text = "USB Puzzle King: Ryu Limited Edition (v" & Mid(tmp.firmVersion, 1, 1) & "." & Mid(tmp.firmVersion, 3, 1) & ")"
                    WMP.URL = Application.StartupPath & "\Media\Audio\Ryu_theme.mp3"
                Else
                    Me.LblInfo.Text = "USB Puzzle King (v" & tmp.firmVersion & ")"
                End If
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

#Region "funciones privadas"

    ''' <summary>
    ''' Also returns True for an empty array, since the loop then never runs.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data As Byte()) As Boolean
        For Each currentByte In data
            If currentByte <> 0 Then Return False 'alguno de los datos es diferente de 0: el array NO está vacío
        Next
        Return True
    End Function

#End Region

    ''' <summary>
    ''' After confirmation, sends a zeroed 33-byte buffer that carries only the identify command at
    ''' index 1.
    ''' </summary>
    Private Sub ButtonIdentify_Click(sender As System.Object, e As System.EventArgs) Handles ButtonIdentify.Click
        Dim tmp As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("identifyDeviceText")), MsgBoxStyle.OkCancel + MsgBoxStyle.Information, String.Format(Form1.lenguageDictionary("identifyDeviceTitle")))
        If tmp = MsgBoxResult.Cancel Then Exit Sub
        If IsNothing(_modelWatched) Then Exit Sub
        If Not _modelWatched.IsOpen Then Exit Sub
        Dim data(ENDPOINT_DATA_SIZE) As Byte
        data(1) = TelleLorCMD.CMD_IDENTIFY
        _modelWatched.Write(data)
    End Sub

End Class
