' Shows and edits the configuration of a HID device through two joystick views on tabs, and writes
' new settings back to it. After initialize stores the device and startRefreshingDevice opens it,
' each report read asynchronously passes through ReadDeviceData and RefreshViewDeviceData on the
' UI thread. There searchDeviceChanges compares the report with the previous one to update the
' views, the autofire speed track bar and the initial-autofire check box. The buttons build output
' buffers from the views, from defaults or from the last report and write them to the device.
' Detection spans ButtonNANC_Click, which saves a backup in restoreData, and one TmrDetect tick
' that reads a report and writes the backup back with the detected bytes.
Imports System.Threading
Imports HidLibrary

Partial Public Class TelleLor2P
    ''' <summary>
    ''' Read reports are handled as 32 bytes. Output buffers declared with this as their upper bound
    ''' hold 33 bytes, with index 0 for the report ID, so each field sits one index higher than in a
    ''' read report.
    ''' </summary>
    Const ENDPOINT_DATA_SIZE As Integer = 32
    ''' <summary>
    ''' Divisor in both speed conversions: fires per second = 1000 / (pause + make) / 3, truncated
    ''' toward zero.
    ''' </summary>
    Const BUTTON_AUTOFIRE_STEP As Single = 3.0F
    Private _modelWatched As HidDevice
    Private _viewJoystick1 As ViewJoystickPOVDigButt
    Private _viewJoystick2 As ViewJoystickPOVDigButt
    ''' <summary>
    ''' True from startRefreshingDevice until the first non-zero report is handled; it selects a
    ''' full refresh of the views instead of a change-only refresh.
    ''' </summary>
    Private _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions
    ''' <summary>
    ''' Last non-zero report received. It starts zeroed, so the first report is compared against
    ''' zeros.
    ''' </summary>
    Private lastDeviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE - 1) {}
    ''' <summary>
    ''' Copy of lastDeviceData taken when detection starts in AllAutoFireOFFAllNAButtons;
    ''' TmrDetect_Tick later edits this same array and writes it back.
    ''' </summary>
    Private restoreData As Byte() = New Byte(ENDPOINT_DATA_SIZE - 1) {}

    Private ToolTip As New ToolTip()
    ''' <summary>
    ''' Autofire timing in the device's units, fed by reports and by the track bar, and sent by
    ''' ButtonSendData_Click.
    ''' </summary>
    Private pauseDuration As Integer = 0
    Private makeDuration As Integer = 0

    Private Sub TelleLor2P_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Size = New System.Drawing.Size(680, 373)

        Dim index As Integer = Me.TabControl1.TabPages(0).Controls.IndexOfKey("ViewJoystickPOVDigButt")
        Me._viewJoystick1 = CType(Me.TabControl1.TabPages(0).Controls(index), ViewJoystickPOVDigButt)
        Me._viewJoystick1.id = 0

        index = Me.TabControl1.TabPages(1).Controls.IndexOfKey("ViewJoystickPOVDigButt2")
        Me._viewJoystick2 = CType(Me.TabControl1.TabPages(1).Controls(index), ViewJoystickPOVDigButt)
        Me._viewJoystick2.id = 1

        Me.TabControl1.SelectedIndex = 1
        Me.TabControl1.SelectedIndex = 0

        ' Cambiar idioma de la interfaz --> ENTRADA
        Me.ButtonIdentify.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorButtonIdentify"))
        Me.ButtonSendData.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorButtonSendData"))
        Me.ButtonNANC.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorButtonNANC"))
        Me.ButtonFactorySettings.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorButtonFactorySettings"))
        Me.ChkInitialAFConfig.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorCheckInitialAFConfig"))
        ' The speed label shows a placeholder until a report sets the track bar.
        Me.LblFiresPerSecond.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("shots"), "?")
        Me.LblShotsPerSecond.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("TelleLorLabelStaticFiresPerSecond"))
        ' Cambiar idioma de la interfaz --> FIN
    End Sub

    ''' <summary>
    ''' Closes an already open device so that startRefreshingDevice opens it afresh. A Nothing
    ''' device is stored as is, and the later device calls then return early.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then
                objectWatched.CloseDevice()
            End If
        End If
        Me._modelWatched = objectWatched
        Me.Visible = True
    End Sub

    Public Function getDevice() As HidDevice
        Return _modelWatched
    End Function

    ''' <summary>
    ''' Options are stored even without a device so showMediaInfo can use them. Resetting
    ''' _firstDeviceData before the first read makes the next non-zero report repaint the views
    ''' fully, and ReadReport with a callback starts the asynchronous read loop.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        Me._artWorkOptions = artWorkOptions
        If IsNothing(Me._modelWatched) Then
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Me._modelWatched.OpenDevice()
        End If
        Me._firstDeviceData = True
        Me._modelWatched.ReadReport(AddressOf ReadDeviceData)
    End Sub

    Private Sub ReadDeviceData(report As HidReport)
        ' Returning here without queuing another read ends the loop once the device is gone or the
        ' control is being disposed.
        If IsNothing(Me._modelWatched) Or Me.Disposing = True Or Me.IsDisposed = True Then
            Exit Sub
        End If
        ' The next read is queued before this report is handled, so a failed report does not stop
        ' the loop.
        Me._modelWatched.ReadReport(AddressOf ReadDeviceData)
        If report.ReadStatus <> HidDeviceData.ReadStatus.Success Then
            Exit Sub
        End If
        Me.RefreshViewDeviceData(report.Data)
    End Sub

    Delegate Sub SetViewDeviceData(data As Byte())
    Public Sub RefreshViewDeviceData(data As Byte())

        If Me.Disposing = True Or Me.IsDisposed = True Then
            Exit Sub
        End If
        Try
            ' Reports arrive off the UI thread; Invoke re-enters this method on the UI thread and
            ' waits for it. Any exception from Invoke ends the call without an update.
            If Me.InvokeRequired Then
                Dim d As New SetViewDeviceData(AddressOf RefreshViewDeviceData)
                Me.Invoke(d, New Object() {data})
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' All-zero reports are dropped, so lastDeviceData and _firstDeviceData keep their values
        ' and the next real report is still compared against the last real one.
        If ArrayZeroed(data) Then
            Exit Sub
        End If

        ' The comparison must run before the copy, which overwrites the old data. The copy takes
        ' 32 bytes, so data needs at least that many.
        searchDeviceChanges(Me.lastDeviceData, data, Me._firstDeviceData)
        Array.Copy(data, Me.lastDeviceData, Me.lastDeviceData.Count)

        ' showMediaInfo reads lastDeviceData, so it has to run after the copy.
        If Me._firstDeviceData Then
            Me.showMediaInfo()
        End If

        Me._firstDeviceData = False
    End Sub

    Private Sub searchDeviceChanges(ByVal oldDeviceData As Byte(), ByVal newDeviceData As Byte(), ByVal firstSetting As Boolean)
        Dim oldDeviceInfo As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(oldDeviceData)
        Dim newDeviceDeserializedData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(newDeviceData)
        ' The first report repaints the views from the new data alone; later ones pass both old
        ' and new data.
        If firstSetting Then
            Me._viewJoystick1.refreshData(newDeviceDeserializedData)
            Me._viewJoystick2.refreshData(newDeviceDeserializedData)
        Else
            Me._viewJoystick1.refreshSilentData(oldDeviceInfo, newDeviceDeserializedData)
            Me._viewJoystick2.refreshSilentData(oldDeviceInfo, newDeviceDeserializedData)
        End If

        ' Byte 12 is stored before the pause check below, so the speed is computed with the new
        ' make duration. A change of byte 12 alone does not move the track bar.
        If oldDeviceData(12) <> newDeviceData(12) Then
            makeDuration = newDeviceData(12)
        End If

        ' Pause duration is little-endian in bytes 10 (low) and 11 (high). Example: byte 10 = &H31
        ' and byte 11 = 0 give 49; with make duration 17, 1000 / 66 / 3 = 5.05, so the speed is 5.
        If oldDeviceData(10) <> newDeviceData(10) Or oldDeviceData(11) <> newDeviceData(11) Then
            pauseDuration = newDeviceData(11)
            pauseDuration = pauseDuration * 256
            pauseDuration = pauseDuration + newDeviceData(10)

            ' Clamping to the track bar range keeps the Value assignment below from throwing. An
            ' out-of-range pause is replaced by the pause for the nearest limit.
            If calculateFiresPerSecond(pauseDuration) > TrackBarTurboSpeed.Maximum Then
                pauseDuration = calculatePauseDuration(TrackBarTurboSpeed.Maximum)
            End If

            If calculateFiresPerSecond(pauseDuration) < TrackBarTurboSpeed.Minimum Then
                pauseDuration = calculatePauseDuration(TrackBarTurboSpeed.Minimum)
            End If

            Dim designedSpeed As Integer = calculateFiresPerSecond(pauseDuration)
            ' A -1 from calculateFiresPerSecond (both durations zero) leaves the track bar
            ' unchanged. When the new value differs, ValueChanged recomputes pauseDuration from
            ' the whole speed: a raw pause of 60 with make 17 gives speed 4, and pauseDuration
            ' becomes 66.
            If designedSpeed > 0 Then
                TrackBarTurboSpeed.Value = designedSpeed
            End If
            refreshLblFiresPerSecond()
        End If

        ' Only a change of bit &H20 in byte 1 updates the check box, so an unsent user edit
        ' survives reports that leave that bit alone.
        If (oldDeviceData(1) And &H20) <> (newDeviceData(1) And &H20) Then
            If (newDeviceData(1) And &H20) Then
                ChkInitialAFConfig.Checked = True
            Else
                ChkInitialAFConfig.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disposes both the device and this control.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(Me._modelWatched) Then
            If Me._modelWatched.IsOpen Then
                Me._modelWatched.CloseDevice()
            End If
            Me._modelWatched.Dispose()
        End If
        ' Errors closing the player, including a Nothing options object, are ignored so the
        ' control is still disposed. After that, ReadDeviceData queues no further reads.
        Try
            Me._artWorkOptions.getWMP.close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Public Function SerializeDefautData() As Byte()
        ' The buffer has 33 bytes; fields start at index 2, and indices 0 and 1 stay zero for the
        ' caller. The defaults, pause 49 and make 17, work out to 5 fires per second.
        Dim deviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE) {}

        deviceData(0 + 2) = 32 'length in bytes
        deviceData(1 + 2) = &HFF 'free

        deviceData(2 + 2) = &HFF 'free

        deviceData(3 + 2) = &HFF 'free

        deviceData(4 + 2) = &HFF 'no function

        deviceData(5 + 2) = &HFF 'pedal 1

        deviceData(6 + 2) = &HFF 'pedal 2

        deviceData(7 + 2) = &HFF 'autofire logic modes

        deviceData(8 + 2) = &HFF 'autofire config 1

        deviceData(9 + 2) = &H31 'autofire pause duration (LSB)

        deviceData(10 + 2) = &H0  'autofire pause duration (MSB)

        deviceData(11 + 2) = &H11 'autofire make duration without FFB effect

        Return deviceData
    End Function

    ''' <summary>
    ''' Keeps pauseDuration in step with the chosen speed, using the current makeDuration.
    ''' </summary>
    Private Sub TrackBarTurboSpeed_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarTurboSpeed.ValueChanged
        pauseDuration = Me.calculatePauseDuration(TrackBarTurboSpeed.Value)
        Me.refreshLblFiresPerSecond()
    End Sub

    ''' <summary>
    ''' Returns -1 when both durations are zero; otherwise it truncates 1000 / (pause + make) / 3
    ''' toward zero.
    ''' </summary>
    Public Function calculateFiresPerSecond(pauseDelay As Integer) As Integer
        If pauseDelay = 0 And makeDuration = 0 Then
            Return -1
        End If
        Return Fix(1000 / (pauseDelay + makeDuration) / BUTTON_AUTOFIRE_STEP)
    End Function

    Private Sub refreshLblFiresPerSecond()
        ' The singular text key is used only for a value of 1.
        If TrackBarTurboSpeed.Value <> 1 Then
            LblFiresPerSecond.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("shots"), TrackBarTurboSpeed.Value)
        Else
            LblFiresPerSecond.Text = String.Format(My.Forms.Form1.lenguageDictionary.Item("shot"), TrackBarTurboSpeed.Value)
        End If
    End Sub

    ''' <summary>
    ''' Inverse of calculateFiresPerSecond, truncated: 5 fires with make 17 gives 1000 / 3 / 5 - 17
    ''' = 49.67, so 49.
    ''' </summary>
    Public Function calculatePauseDuration(FiresPerSecond As Integer) As Integer
        Return Fix(1000 / BUTTON_AUTOFIRE_STEP / FiresPerSecond - makeDuration)
    End Function

    Public Sub SetToolTip(tt As ToolTip, message As String)
        ApplyToolTipToChildControls(Me, tt, message)
    End Sub

    ''' <summary>
    ''' Applies the same message to each descendant of parent, depth first.
    ''' </summary>
    Private Sub ApplyToolTipToChildControls(parent As Control, tt As ToolTip, message As String)
        ' Loop through all child controls, setting the tool tip
        For Each ctrl As Control In parent.Controls
            tt.SetToolTip(ctrl, message)

            ' Recursively call this method
            If parent.HasChildren Then _
                ApplyToolTipToChildControls(ctrl, tt, message)
        Next
    End Sub

    ''' <summary>
    ''' Returns the restoreData array itself, so a caller that changes the result changes
    ''' restoreData.
    ''' </summary>
    Public Function restoreDeviceData() As Byte()
        Return Me.restoreData
    End Function

    Private Sub ButtonSendData_Click(sender As Object, e As EventArgs) Handles ButtonSendData.Click
        If IsNothing(Me._modelWatched) Then
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Exit Sub
        End If
        ' The arrays are sized for four players (indices 0 to 3) and 16 button slots. Only players
        ' 0 and 1 are filled here, and buttonState keeps its defaults.
        Dim deviceData As New TelleLorDeserializeData
        deviceData.autoFireEnabled = New Boolean(3) {}
        deviceData.POVState = New POVPositions(3) {}
        deviceData.buttonLogic = New logicModes(3, 15) {}
        deviceData.buttonAutoFireEnabled = New Boolean(3, 15) {}
        deviceData.buttonState = New buttonStates(3, 10) {}
        If Me.ChkInitialAFConfig.Checked Then
            deviceData.initialAutoFireCanEnableDisable = 1
        Else
            deviceData.initialAutoFireCanEnableDisable = 0
        End If
        deviceData.POVState(0) = Me._viewJoystick1.modelObjects()._POV.position
        deviceData.mapP1POV2Analog = Me._viewJoystick1.modelObjects()._RemapPOV2Analogs.value
        ' Button 10 of a view in special mode switches that player's autofire on.
        If Me._viewJoystick1.modelObjects()._buttons(10).BackgroundMode = buttonModes.special Then
            deviceData.autoFireEnabled(0) = 1
        End If
        ' View buttons 0 to 10 map to slots 4 to 14, and a button in turbo mode gets autofire on
        ' that slot.
        For inc As Integer = 0 To 10
            deviceData.buttonLogic(0, inc + 4) = Me._viewJoystick1.modelObjects()._buttons(inc).logic
            If Me._viewJoystick1.modelObjects()._buttons(inc).BackgroundMode = buttonModes.turbo Then
                deviceData.buttonAutoFireEnabled(0, inc + 4) = 1
            End If
        Next
        deviceData.POVState(1) = Me._viewJoystick2.modelObjects()._POV.position
        deviceData.mapP2POV2Analog = Me._viewJoystick2.modelObjects()._RemapPOV2Analogs.value
        If Me._viewJoystick2.modelObjects()._buttons(10).BackgroundMode = buttonModes.special Then
            deviceData.autoFireEnabled(1) = 1
        End If
        For inc As Integer = 0 To 10
            deviceData.buttonLogic(1, inc + 4) = Me._viewJoystick2.modelObjects()._buttons(inc).logic
            If Me._viewJoystick2.modelObjects()._buttons(inc).BackgroundMode = buttonModes.turbo Then
                deviceData.buttonAutoFireEnabled(1, inc + 4) = 1
            End If
        Next
        ' Timing is sent as the fields hold it, that is as last derived from a report or from the
        ' track bar.
        deviceData.autofirePauseDuration = pauseDuration
        deviceData.autofireMakeDuration = makeDuration
        ' writeDeviceConfig returns False on a failed write or on any serialization error.
        If Not Me.writeDeviceConfig(deviceData) Then
            MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(My.Forms.Form1.lenguageDictionary.Item("cantSaveKeysTitle")))
        End If
    End Sub

    Private Sub ButtonNANC_Click(sender As Object, e As EventArgs) Handles ButtonNANC.Click
        If IsNothing(Me._modelWatched) Then
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Exit Sub
        End If

        Dim answer As New MsgBoxResult()
        answer = MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("dontPressText")), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, String.Format(My.Forms.Form1.lenguageDictionary.Item("dontPressTitle")))

        If answer = vbCancel Then Exit Sub

        ' Builds the buffer from the last report and saves the backup in restoreData that
        ' TmrDetect_Tick writes back later.
        Dim deviceData As Byte() = Me.AllAutoFireOFFAllNAButtons
        deviceData(1) = &H1 'Executing playback
        Dim succeded As Boolean = Me._modelWatched.Write(deviceData)
        If Not succeded Then
            MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedTitle")))
            Exit Sub
        End If
        ' The control stays disabled until the timer tick, and each return path of that tick
        ' enables it again.
        Me.Enabled = False
        Me.TmrDetect.Enabled = True
    End Sub

    Public Function AllAutoFireOFFAllNAButtons() As Byte()
        ' 33-byte buffer: index 0 is the report ID, and index n + 1 holds byte n of the last
        ' report.
        Dim deviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE) {}
        ' Copy all the buttons data
        For inc As Integer = 0 To ENDPOINT_DATA_SIZE - 1
            deviceData(inc + 1) = Me.lastDeviceData(inc)
        Next
        ' Store the button data in the backup location
        Array.Copy(Me.lastDeviceData, Me.restoreData, restoreData.Length)
        '--------------------------------------------------------------
        ' Change the necessary button data
        deviceData(0) = &H0   'report ID
        ' Indices 3 to 10 become &HFF and 14 to 21 are cleared below, while the timing bytes 11 to
        ' 13 keep the last report's values.
        For i As Integer = 0 To 8 - 1
            deviceData(i + 3) = &HFF 'TfT free button
        Next
        deviceData(2) = &H0            'switch AF mode

        deviceData(11) = Me.lastDeviceData(10) 'pause duration <lsb>
        deviceData(12) = Me.lastDeviceData(11) 'pause duration <msb>
        deviceData(13) = Me.lastDeviceData(12) 'make duration

        For i As Integer = 0 To 8 - 1
            deviceData(i + 14) = &H0  'all autofire off & all n/a normal buttons
        Next
        Return deviceData
    End Function

    Private Sub TmrDetect_Tick(sender As Object, e As EventArgs) Handles TmrDetect.Tick
        ' deactivate the timer, the first time where enabled and only once at refresh
        Me.TmrDetect.Enabled = False
        If IsNothing(Me._modelWatched) Then
            Me.Enabled = True
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Me.Enabled = True
            Exit Sub
        End If
        ' Detect inputs and show report
        Dim readedData As New HidReport(ENDPOINT_DATA_SIZE)

        readedData.ReportId = &H0
        ' ReadReport without a callback blocks until a report arrives.
        readedData = Me._modelWatched.ReadReport
        ' And binds tighter than Or, so detection fails on an unsuccessful read or when any of the
        ' low four bits of byte 1 is set.
        If readedData.ReadStatus <> HidDeviceData.ReadStatus.Success Or readedData.Data(1) And &HF Then
            MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If
        ' Copies report bytes 13 to 20. Bytes 0, 2, 4 and 6 of this copy have their low four bits
        ' translated below.
        Dim detectedData As Byte() = New Byte(7) {}
        For inc As Integer = 0 To detectedData.Count - 1
            detectedData(inc) = readedData.Data(13 + inc)
        Next

        Dim low4bits As Byte = &H0

        ' Each case maps a low nibble of 0 to 7 to a new 4-bit value, and any other value gives 0.
        ' The high nibble is kept, so &H23 becomes &H26.
        Select Case detectedData(0) And &HF
            Case 0
                low4bits = low4bits Or &H1
            Case 1
                low4bits = low4bits Or &H3
            Case 2
                low4bits = low4bits Or &H2
            Case 3
                low4bits = low4bits Or &H6
            Case 4
                low4bits = low4bits Or &H4
            Case 5
                low4bits = low4bits Or &HC
            Case 6
                low4bits = low4bits Or &H8
            Case 7
                low4bits = low4bits Or &H9
            Case Else
                low4bits = low4bits And &HF0
        End Select
        ' And binds tighter than Or, so the high nibble is masked before the new low nibble is
        ' merged in.
        detectedData(0) = detectedData(0) And &HF0 Or low4bits

        low4bits = &H0
        ' Same translation as for byte 0.
        Select Case detectedData(2) And &HF
            Case 0
                low4bits = low4bits Or &H1
            Case 1
                low4bits = low4bits Or &H3
            Case 2
                low4bits = low4bits Or &H2
            Case 3
                low4bits = low4bits Or &H6
            Case 4
                low4bits = low4bits Or &H4
            Case 5
                low4bits = low4bits Or &HC
            Case 6
                low4bits = low4bits Or &H8
            Case 7
                low4bits = low4bits Or &H9
            Case Else
                low4bits = low4bits And &HF0
        End Select
        detectedData(2) = detectedData(2) And &HF0 Or low4bits

        low4bits = &H0
        Select Case detectedData(4) And &HF
            Case 0
                low4bits = low4bits Or &H1
            Case 1
                low4bits = low4bits Or &H3
            Case 2
                low4bits = low4bits Or &H2
            Case 3
                low4bits = low4bits Or &H6
            Case 4
                low4bits = low4bits Or &H4
            Case 5
                low4bits = low4bits Or &HC
            Case 6
                low4bits = low4bits Or &H8
            Case 7
                low4bits = low4bits Or &H9
            Case Else
                low4bits = low4bits And &HF0
        End Select
        detectedData(4) = detectedData(4) And &HF0 Or low4bits

        low4bits = &H0
        Select Case detectedData(6) And &HF
            Case 0
                low4bits = low4bits Or &H1
            Case 1
                low4bits = low4bits Or &H3
            Case 2
                low4bits = low4bits Or &H2
            Case 3
                low4bits = low4bits Or &H6
            Case 4
                low4bits = low4bits Or &H4
            Case 5
                low4bits = low4bits Or &HC
            Case 6
                low4bits = low4bits Or &H8
            Case 7
                low4bits = low4bits Or &H9
            Case Else
                low4bits = low4bits And &HF0
        End Select
        detectedData(6) = detectedData(6) And &HF0 Or low4bits

        Dim deviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE - 1) {}
        ' deviceData becomes restoreData itself, so the edits below change the backup. This
        ' depends on ButtonNANC_Click having filled it first.
        deviceData = Me.restoreDeviceData
        deviceData(0) = &H1 'report ID needed to execute this set of commands
        ' The detected bytes go back to indices 13 to 20, where they were read.
        For inc As Integer = 0 To detectedData.Count - 1
            deviceData(13 + inc) = detectedData(inc)
        Next
        ' The buffer goes out through the report read above, copying as many bytes as its Data
        ' holds.
        Array.Copy(deviceData, readedData.Data, readedData.Data.Count)
        Dim succeded As Boolean = Me._modelWatched.WriteReport(readedData)
        If Not succeded Then
            MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedText")), MsgBoxStyle.Exclamation, String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If

        Me.Enabled = True
        MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionSuccessText")), MsgBoxStyle.Information, String.Format(My.Forms.Form1.lenguageDictionary.Item("detectionSuccessTitle")))
    End Sub

    Private Function writeDeviceConfig(deviceDesesializedData As TelleLorDeserializeData) As Boolean
        ' Any exception while serializing or writing is reported as False.
        Dim succeded As Boolean = False
        Try
            Dim deviceData As Byte() = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)
            deviceData(1) = &H1 'Executing playback
            succeded = Me._modelWatched.Write(deviceData)
        Catch ex As Exception
            succeded = False
        End Try
        Return succeded
    End Function

    Private Sub ButtonFactorySettings_Click(sender As Object, e As EventArgs) Handles ButtonFactorySettings.Click
        Dim answer As New MsgBoxResult()
        answer = MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, String.Format(My.Forms.Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureTitle")))

        ' The confirmation comes before the device checks, so it is shown even when nothing will
        ' be written.
        If answer = vbCancel Then Exit Sub

        If IsNothing(Me._modelWatched) Then
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Exit Sub
        End If
        Dim deviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE) {}
        ' The 33-byte array made above is replaced by the buffer from SerializeDefautData.
        deviceData = SerializeDefautData()
        deviceData(1) = &H1 'old data is available
        Me._modelWatched.Write(deviceData)
    End Sub

    Private Sub showMediaInfo()
        ' Uses the report stored by RefreshViewDeviceData. The firmware version is shown only when
        ' audio may play and a player exists.
        Dim deviceInfo As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(Me.lastDeviceData)
        If IsNothing(Me._artWorkOptions) Then Exit Sub

        Dim wmp As Object

        Try
            wmp = Me._artWorkOptions.getWMP
            ' wmp is late bound, and any failure while setting the volume or the label is ignored.
            If Me._artWorkOptions.canPlayAudio And Not IsNothing(wmp) Then
                wmp.settings.volume = 40
                LblInfo.Text = "USB Puzzle (v" & deviceInfo.firmVersion & ")"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True for an empty array as well.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data As Byte()) As Boolean
        For Each Element In data
            If Element <> 0 Then Return False
        Next

        Return True
    End Function

    Private Sub ButtonIdentify_Click(sender As Object, e As EventArgs) Handles ButtonIdentify.Click
        Dim answer As New MsgBoxResult()
        answer = MsgBox(String.Format(My.Forms.Form1.lenguageDictionary.Item("identifyDeviceText")), MsgBoxStyle.Information + MsgBoxStyle.OkCancel, String.Format(My.Forms.Form1.lenguageDictionary.Item("identifyDeviceTitle")))

        If answer = vbCancel Then Exit Sub

        If IsNothing(Me._modelWatched) Then
            Exit Sub
        End If
        If Not Me._modelWatched.IsOpen Then
            Exit Sub
        End If
        ' Index 1 is set to 0 again, so the written 33-byte buffer is all zeros.
        Dim deviceData As Byte() = New Byte(ENDPOINT_DATA_SIZE) {}
        deviceData(1) = &H0 'old data is riped
        Me._modelWatched.Write(deviceData)
    End Sub
End Class
