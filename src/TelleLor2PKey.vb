' Shows and edits the configuration of a two-player HID controller, with one joystick view per
' player and a keyboard view on three tab pages. initialize stores the device and picks the device
' mode. startRefreshingDevice then opens it, fetches the CONFIG2 and both key code blocks with
' blocking polls, and starts a callback loop in which every CONFIG1 reply asks for the next one.
' Every reply passes through RefreshViewDeviceData, which moves to the UI thread, dispatches on
' the command byte and keeps the last CONFIG1 bytes in lastDeviceData as the baseline for change
' detection. Edits go back through writeDeviceConfig, the factory-default writers, or a two-step
' detection that writes a modified CONFIG1, waits for TmrDetect, then rewrites the autofire bytes.
Imports System.Windows.forms
Imports HidLibrary
Imports System.Threading


Partial Public Class TelleLor2PKey
    ''' <summary>
    ''' Length of HidReport.Data in both directions. The byte arrays this control builds for
    ''' HidDevice.Write use this as their upper bound, so they hold 33 bytes with byte 0 zero and
    ''' the command at byte 1, one place later than in HidReport.Data where the command sits at
    ''' index 0.
    ''' </summary>
    Private Const ENDPOINT_DATA_SIZE As Integer = 32
    ''' <summary>
    ''' This is the divisor in calculateFiresPerSecond and calculatePauseDuration.
    ''' </summary>
    Private Const BUTTON_AUTOFIRE_STEP As Single = 3

    ''' <summary>
    ''' Set by initialize and may be Nothing; the four button handlers check it and whether it is
    ''' open before any I/O, and stopRefreshingDevice disposes it.
    ''' </summary>
    Dim _modelWatched As HidDevice
    Dim _viewJoystick1 As ViewJoystickPOVDigButt
    Dim _viewJoystick2 As ViewJoystickPOVDigButt
    ''' <summary>
    ''' A ViewKeyboard here; TelleLorPlus2PKey puts its ViewKeyboardPlus in it instead.
    ''' </summary>
    Protected _viewKeyboard As Object

    ''' <summary>
    ''' Chosen in initialize from the product id and handed to the keyboard view; ToggleDeviceMode
    ''' reads it to decide which mode to request.
    ''' </summary>
    Private deviceMode As TelleLorDeviceMode
    ''' <summary>
    ''' True from startRefreshingDevice until the first CONFIG1 reply is handled, so that reply
    ''' refreshes the joystick views outright and triggers showMediaInfo, while later replies only
    ''' pass on differences.
    ''' </summary>
    Dim _firstDeviceData As Boolean
    Dim _artWorkOptions As MediaOptions

    ''' <summary>
    ''' Last CONFIG1 reply in HidReport.Data layout, with the command at index 0. It starts all
    ''' zero, so on the first reply every nonzero byte counts as a change; it is also the source of
    ''' the detection buffer.
    ''' </summary>
    Dim lastDeviceData(ENDPOINT_DATA_SIZE - 1) As Byte
    ''' <summary>
    ''' Snapshot of lastDeviceData taken by AllAutoFireOFFAllNAButtons; TmrDetect_Tick writes it
    ''' back on failure, or patches and sends it on success.
    ''' </summary>
    Dim restoreData(ENDPOINT_DATA_SIZE - 1) As Byte

    ''' <summary>
    ''' Signature of RefreshViewDeviceData, used to move a reply from the HID read thread onto the
    ''' control's UI thread.
    ''' </summary>
    Public Delegate Sub SetViewDeviceData(ByVal data() As Byte)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Dim ToolTip As New ToolTip
    ''' <summary>
    ''' Cleared by GetConfigurationData before polling and set by RefreshViewDeviceData when a
    ''' CONFIG2 or key code reply arrives; it is what ends the polling loop early.
    ''' </summary>
    Dim done As Boolean = False
    ''' <summary>
    ''' Built from CONFIG1 bytes 10 (low) and 11 (high), and overwritten whenever the turbo track
    ''' bar moves. makeDuration comes from CONFIG1 byte 12 and debauncingValue from the CONFIG2
    ''' reply. ButtonSendData sends all three back, so each is 0 until set.
    ''' </summary>
    Dim pauseDuration As Integer = 0
    Dim makeDuration As Integer = 0
    Dim debauncingValue As Integer = 0


    Private Sub TelleLor2PKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim joystickPosition As Integer
        Size = New System.Drawing.Size(680, 373)

        ' Finds the views by control key on the first three tab pages. The first joystick gets id
        ' 0 and the second id 1, and the keyboard view is kept as Object, so calls on it are
        ' late-bound.
        joystickPosition = TabControl1.TabPages(0).Controls.IndexOfKey("ViewJoystickPOVDigButt")
        _viewJoystick1 = TabControl1.TabPages(0).Controls.Item(joystickPosition)
        _viewJoystick1.id = 0

        joystickPosition = TabControl1.TabPages(1).Controls.IndexOfKey("ViewJoystickPOVDigButt2")
        _viewJoystick2 = TabControl1.TabPages(1).Controls.Item(joystickPosition)
        _viewJoystick2.id = 1

        joystickPosition = TabControl1.TabPages(2).Controls.IndexOfKey("ViewKeyboard1")
        _viewKeyboard = TabControl1.TabPages(2).Controls.Item(joystickPosition)

        ' Selecting pages 2, 1 and 0 in turn shows each page once and leaves the first page
        ' selected.
        TabControl1.SelectedIndex = 2
        TabControl1.SelectedIndex = 1
        TabControl1.SelectedIndex = 0

        Dim d1 As DigitalButton
        Dim d2 As DigitalButton
        ' Every digital button of both players gets normalActivate added with Or, keeping its
        ' other capability flags, and both POV controls show their activation buttons.
        For Each d1 In _viewJoystick1.Buttons
            d1.capabilities = d1.capabilities Or buttonCapabilities.normalActivate
        Next
        _viewJoystick1.POV.showActivationButtons(True)
        For Each d2 In _viewJoystick2.Buttons
            d2.capabilities = d2.capabilities Or buttonCapabilities.normalActivate
        Next
        _viewJoystick2.POV.showActivationButtons(True)


        ButtonIdentify.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonIdentify"))
        ButtonSendData.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonSendData"))
        ButtonNANC.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonNANC"))
        ButtonFactorySettings.Text = String.Format(Form1.lenguageDictionary("TelleLorButtonFactorySettings"))

        ChkInitialAFConfig.Text = String.Format(Form1.lenguageDictionary("TelleLorCheckInitialAFConfig"))
        ' The rate is shown as "?" until a CONFIG1 reply sets the track bar.
        LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shots"), "?")
        LblShotsPerSecond.Text = String.Format(Form1.lenguageDictionary("TelleLorLabelStaticFiresPerSecond"))

    End Sub

    ''' <summary>
    ''' Closes the device if it is already open, so startRefreshingDevice reopens it. Nothing is
    ''' accepted and leads to hybrid mode.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            'regenerate all.
            If objectWatched.IsOpen = True Then
                objectWatched.CloseDevice()
            End If
        End If
        _modelWatched = objectWatched
        ' Only product ids &HFFF5 and &HFFF7 (Puzzle+) are treated as joystick mode. Any other id,
        ' or no device, means hybrid.
        If Not IsNothing(_modelWatched) AndAlso (_modelWatched.Attributes.ProductId = &HFFF5 Or _modelWatched.Attributes.ProductId = &HFFF7) Then  '65525 dec
            deviceMode = TelleLorDeviceMode.DEVICE_MODE_JOYSTICK
        Else
            deviceMode = TelleLorDeviceMode.DEVICE_MODE_HYBRID
        End If
        ' The keyboard view is late-bound, so setDeviceMode is resolved at run time on whatever
        ' object the Load handler stored.
        _viewKeyboard.setDeviceMode(deviceMode)
        Me.Visible = True
    End Sub

    Public Function getDevice() As HidDevice
        Return _modelWatched
    End Function

    ''' <summary>
    ''' Sends cmd and reads the reply with a blocking ReadReport, up to 1000 times, until
    ''' RefreshViewDeviceData sets done. The reply object is reused as the next request, so only its
    ''' report id and first data byte are rewritten before it goes out again. A CONFIG1 reply does
    ''' not set done, so the loop keeps going past it. Runs on the caller's thread, and
    ''' RefreshViewDeviceData moves each reply to the UI thread if needed.
    ''' </summary>
    Public Sub GetConfigurationData(ByVal cmd As TelleLorCMD)
        Dim count As Integer
        Dim _report As New HidReport(ENDPOINT_DATA_SIZE)
        done = False
        While count < 1000
            If done Then Exit While
            _report.ReportId = &H0
            _report.Data(0) = cmd
            _modelWatched.WriteReport(_report)
            _report = _modelWatched.ReadReport
            ReceivedData(_report)
            count += 1
        End While
    End Sub


    ''' <summary>
    ''' Failed reads are dropped; only successful ones reach the views.
    ''' </summary>
    Public Sub ReceivedData(ByVal Hr As HidReport)
        If Hr.ReadStatus = HidDeviceData.ReadStatus.Success Then
            RefreshViewDeviceData(Hr.Data)
        End If
    End Sub

    ''' <summary>
    ''' CONFIG2 goes first, so debauncingValue is known before the key code blocks. Each call polls
    ''' until one of the CONFIG2 or key code replies arrives, or gives up after 1000 tries.
    ''' </summary>
    Public Overridable Sub getDeviceConfig()
        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES2)
    End Sub

    ''' <summary>
    ''' Does nothing without a device. The blocking fetch in getDeviceConfig runs before the
    ''' callback loop is started, so no asynchronous read is pending while it polls.
    ''' _firstDeviceData is set just before the first CONFIG1 request, and ReadReport with a
    ''' callback hands that reply to ReadDeviceData.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        Dim request As HidReport
        _artWorkOptions = artWorkOptions

        If IsNothing(_modelWatched) Then
        Else
            If _modelWatched.IsOpen = False Then
                _modelWatched.OpenDevice()
            End If
            getDeviceConfig()
            _firstDeviceData = True
            request = New HidReport(ENDPOINT_DATA_SIZE)
            request.ReportId = &H0
            request.Data(0) = TelleLorCMD.CMD_GET_CONFIG1
            _modelWatched.WriteReport(request)
            _modelWatched.ReadReport(AddressOf ReadDeviceData)
        End If
    End Sub

    ''' <summary>
    ''' Callback for each asynchronous read. It sends the next CONFIG1 request and arms the next
    ''' read before handling this report, so polling continues even when this report failed. The
    ''' loop ends once the device is Nothing or the control is disposing or disposed, which
    ''' stopRefreshingDevice brings about.
    ''' </summary>
    Private Sub ReadDeviceData(ByVal report As HidReport)

        If IsNothing(_modelWatched) Or Me.Disposing Or Me.IsDisposed Then
        Else

            'keep alive pining.
            Dim request As New HidReport(ENDPOINT_DATA_SIZE)
            request.Data(0) = TelleLorCMD.CMD_GET_CONFIG1
            _modelWatched.WriteReport(request)
            'wait for response, or error code.
            _modelWatched.ReadReport(AddressOf ReadDeviceData)

            If report.ReadStatus = HidDeviceData.ReadStatus.Success Then
                RefreshViewDeviceData(report.Data)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs on the UI thread: when called from another thread it re-invokes itself through Invoke
    ''' and returns, and if Invoke throws, the reply is dropped. All-zero buffers are ignored. The
    ''' top bit of byte 0 is masked off before dispatching, so a reply with bit 7 set is handled
    ''' like its plain command.
    ''' </summary>
    Sub RefreshViewDeviceData(ByVal data() As Byte)
        Dim newdata As TelleLorDeserializeData

        If Disposing Or IsDisposed Then
            'do nothing
            Exit Sub
        End If
        Try
            If Me.InvokeRequired Then
                Dim d As New SetViewDeviceData(AddressOf RefreshViewDeviceData)
                Me.Invoke(d, New Object() {data})
                Return
            End If
        Catch e As Exception
            ' do nothing.
            Return
        End Try
        'Call the screen component to show the values.
        If ArrayZeroed(data) Then
        Else
            Select Case data(0) And &H7F
                Case TelleLorCMD.CMD_GET_CONFIG1
                    newdata = telleLor4PDeserializer.deserialize(data)
                    ' The copy into lastDeviceData must follow searchDeviceChanges, which compares
                    ' against the previous bytes, and must come before showMediaInfo, which reads
                    ' lastDeviceData.
                    searchDeviceChanges(lastDeviceData, data, _firstDeviceData)
                    Array.Copy(data, lastDeviceData, lastDeviceData.Count)
                    If _firstDeviceData Then
                        showMediaInfo()
                    End If
                    _firstDeviceData = False
                Case TelleLorCMD.CMD_GET_CONFIG2, TelleLorCMD.CMD_GET_KEYCODES1, TelleLorCMD.CMD_GET_KEYCODES2, TelleLorCMD.CMD_GET_SHIFT_KEYCODES1, TelleLorCMD.CMD_GET_SHIFT_KEYCODES2
                    ' Any of these replies ends the GetConfigurationData loop, whichever command
                    ' was sent.
                    done = True
                    newdata = telleLor4PDeserializer.deserialize(data)
                    ' Only a CONFIG2 reply carries the debounce value kept for ButtonSendData;
                    ' every reply in this case refreshes all three views.
                    If (data(0) And &H7F) = TelleLorCMD.CMD_GET_CONFIG2 Then
                        debauncingValue = newdata.debaucingValue
                    End If
                    _viewJoystick1.refreshData(newdata)
                    _viewJoystick2.refreshData(newdata)
                    _viewKeyboard.refreshData(newdata)
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Compares the previous and new CONFIG1 bytes. On the first reply the joystick views are
    ''' refreshed outright; after that they get refreshSilentData with both states. Turbo fields and
    ''' the initial autofire check box change only when their bytes differ.
    ''' </summary>
    Private Sub searchDeviceChanges(ByVal oldDeviceData() As Byte, ByVal newDeviceData() As Byte, ByVal firstSetting As Boolean)
        Dim oldData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(oldDeviceData)
        Dim newData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(newDeviceData)

        If firstSetting Then
            _viewJoystick1.refreshData(newData)
            _viewJoystick2.refreshData(newData)
        Else
            _viewJoystick1.refreshSilentData(oldData, newData)
            _viewJoystick2.refreshSilentData(oldData, newData)
        End If

        ' Byte 12 is read before the pause bytes, so calculateFiresPerSecond and
        ' calculatePauseDuration below already use the new makeDuration.
        If oldDeviceData(12) <> newDeviceData(12) Then
            makeDuration = newDeviceData(12)
        End If
        If oldDeviceData(10) <> newDeviceData(10) _
            Or oldDeviceData(11) <> newDeviceData(11) Then

            ' The pause is little-endian over bytes 10 and 11. For example, byte 11 = 1 and byte
            ' 10 = 4 give 1 * 256 + 4 = 260; with makeDuration 17 that is 1000 / 277 / 3 = 1.2, so
            ' 1 fire per second.
            pauseDuration = newDeviceData(11)
            pauseDuration = pauseDuration * 256
            pauseDuration = pauseDuration + newDeviceData(10)
            ' A pause whose rate falls outside the track bar range is replaced by the pause for
            ' the nearest limit, so the value set below stays in range.
            If calculateFiresPerSecond(pauseDuration) > TrackBarTurboSpeed.Maximum Then
                pauseDuration = calculatePauseDuration(TrackBarTurboSpeed.Maximum)
            End If
            If calculateFiresPerSecond(pauseDuration) < TrackBarTurboSpeed.Minimum Then
                pauseDuration = calculatePauseDuration(TrackBarTurboSpeed.Minimum)
            End If

            Dim value As Integer = calculateFiresPerSecond(pauseDuration)
            ' A non-positive rate is never written to the track bar. Setting Value raises
            ' TrackBarTurboSpeed_ValueChanged when it changes, which recomputes pauseDuration from
            ' the truncated rate, so the stored pause can differ from the device's bytes.
            If value > 0 Then
                TrackBarTurboSpeed.Value = value
            End If

            refreshLblFiresPerSecond()

        End If
        'get initial autofire Configuration
        If (oldDeviceData(1) And &H20) <> (newDeviceData(1) And &H20) Then
            If (newDeviceData(1) And &H20) <> 0 Then
                ChkInitialAFConfig.Checked = True
            Else
                ChkInitialAFConfig.Checked = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes and disposes the device, closes the object from getWMP while ignoring any error, and
    ''' disposes the control; the disposed state is what stops ReadDeviceData from re-arming.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(_modelWatched) Then
            If _modelWatched.IsOpen Then
                _modelWatched.CloseDevice()
            End If
            _modelWatched.Dispose()
        End If
        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception
        End Try

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Factory CONFIG1 buffer in Write layout: 33 bytes, byte 0 zero, the command at byte 1 and the
    ''' report length (32) at byte 2. Bytes not set stay zero.
    ''' </summary>
    Public Function SerializeDefautData() As Byte()
        Dim bytes(ENDPOINT_DATA_SIZE) As Byte
        bytes(1) = TelleLorCMD.CMD_SET_CONFIG1
        bytes(2) = ENDPOINT_DATA_SIZE
        bytes(3) = &HFF
        bytes(4) = &HFF
        bytes(5) = &HFF
        bytes(6) = &HFF
        bytes(7) = &HFF
        bytes(8) = &HFF
        bytes(9) = &HFF
        bytes(10) = &HFF
        bytes(11) = &H31 'CLockwise POV and Debauncing value (1ms times 49)
        bytes(12) = &H0
        bytes(13) = 17  '11 in hex
        Return bytes
    End Function

    ''' <summary>
    ''' Factory CONFIG2 buffer in the same layout; bytes 19 to 32 stay zero.
    ''' </summary>
    Public Function SerializeDefautData2() As Byte()
        Dim bytes(ENDPOINT_DATA_SIZE) As Byte
        bytes(1) = TelleLorCMD.CMD_SET_CONFIG2
        bytes(2) = &HFF
        bytes(3) = &HFF
        bytes(4) = &HFF
        bytes(5) = &HFF
        bytes(6) = &HFF
        bytes(7) = &HFF
        bytes(8) = &HFF
        bytes(9) = &HFF
        bytes(10) = &HFF
        bytes(11) = &HFF
        bytes(12) = &HFF
        bytes(13) = &HFF
        bytes(14) = &HFF
        bytes(15) = &HFF
        bytes(16) = &HFF
        bytes(17) = &HFF
        bytes(18) = 7
        Return bytes
    End Function


    ''' <summary>
    ''' Fixed 33-byte buffer written as is by the factory reset, so it has the same length as the
    ''' other Write buffers.
    ''' </summary>
    Private Function SerializeDefaultKeyCodes1() As Byte()
        Dim defaultConfiguration() As Byte = {&H0, &H5, &H0, &H52, &H0, &H4F, &H0, &H51, &H0, &H50, _
                                              &H1, &H0, &H4, &H0, &H0, &H2C, &H2, &H0, &H0, &H1D, _
                                              &H0, &H1B, &H0, &H6, &H0, &H19, &H0, &H22, &H0, &H1E, &H0, &H29, &H0}
        Return defaultConfiguration
    End Function

    Private Function SerializeDefaultKeyCodes2() As Byte()
        Dim defaultConfiguration() As Byte = {&H0, &H7, &H0, &H15, &H0, &HA, &H0, &H9, &H0, &H7, _
                                              &H0, &H4, &H0, &H16, &H0, &H14, &H0, &H1A, &H0, &H0, _
                                              &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H23, &H0, &H1F, &H0, &H29, &H0}
        Return defaultConfiguration
    End Function


    ''' <summary>
    ''' Produces the same bytes as SerializeDefautData; &amp;H11 equals 17.
    ''' </summary>
    Public Function SerializeDefautDataDalroZo() As Byte()
        Dim bytes(ENDPOINT_DATA_SIZE) As Byte
        bytes(1) = TelleLorCMD.CMD_SET_CONFIG1
        bytes(2) = ENDPOINT_DATA_SIZE
        bytes(3) = &HFF
        bytes(4) = &HFF
        bytes(5) = &HFF
        bytes(6) = &HFF
        bytes(7) = &HFF
        bytes(8) = &HFF
        bytes(9) = &HFF
        bytes(10) = &HFF
        bytes(11) = &H31 'CLockwise POV and Debauncing value (1ms times 49)
        bytes(12) = &H0
        bytes(13) = &H11
        Return bytes
    End Function

    ''' <summary>
    ''' Produces the same bytes as SerializeDefautData2.
    ''' </summary>
    Public Function SerializeDefautDataDalroZo2() As Byte()
        Dim bytes(ENDPOINT_DATA_SIZE) As Byte
        bytes(1) = TelleLorCMD.CMD_SET_CONFIG2
        bytes(2) = &HFF
        bytes(3) = &HFF
        bytes(4) = &HFF
        bytes(5) = &HFF
        bytes(6) = &HFF
        bytes(7) = &HFF
        bytes(8) = &HFF
        bytes(9) = &HFF
        bytes(10) = &HFF
        bytes(11) = &HFF
        bytes(12) = &HFF
        bytes(13) = &HFF
        bytes(14) = &HFF
        bytes(15) = &HFF
        bytes(16) = &HFF
        bytes(17) = &HFF
        bytes(18) = &H7
        Return bytes
    End Function


    ''' <summary>
    ''' Same table as SerializeDefaultKeyCodes1.
    ''' </summary>
    Private Function SerializeDefaultKeyCodesDalroZo1() As Byte()
        Dim defaultConfiguration() As Byte = {&H0, &H5, &H0, &H52, &H0, &H4F, &H0, &H51, &H0, &H50, _
                                              &H1, &H0, &H4, &H0, &H0, &H2C, &H2, &H0, &H0, &H1D, _
                                              &H0, &H1B, &H0, &H6, &H0, &H19, &H0, &H22, &H0, &H1E, &H0, &H29, &H0}
        Return defaultConfiguration
    End Function

    ''' <summary>
    ''' Same table as SerializeDefaultKeyCodes2.
    ''' </summary>
    Private Function SerializeDefaultKeyCodesDalroZo2() As Byte()
        Dim defaultConfiguration() As Byte = {&H0, &H7, &H0, &H15, &H0, &HA, &H0, &H9, &H0, &H7, _
                                              &H0, &H4, &H0, &H16, &H0, &H14, &H0, &H1A, &H0, &H0, _
                                              &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H23, &H0, &H1F, &H0, &H29, &H0}
        Return defaultConfiguration
    End Function

    Private Sub TrackBarTurboSpeed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTurboSpeed.ValueChanged
        'Because we have changed it, we have to change pause Duration.
        pauseDuration = calculatePauseDuration(TrackBarTurboSpeed.Value)

        'And display the correct value.
        refreshLblFiresPerSecond()
    End Sub

    ''' <summary>
    ''' Inverse of calculatePauseDuration up to truncation; searchDeviceChanges uses it to clamp
    ''' device values and fill the track bar.
    ''' </summary>
    Public Function calculateFiresPerSecond(ByVal pauseDelay As Integer) As Integer
        If pauseDelay = 0 And makeDuration = 0 Then
            'it may be an error.
            Return -1
        End If
        ' With makeDuration 17 and pause 16: 1000 / 33 / 3 = 10.1, and Fix gives 10. The guard only
        ' covers both values being zero.
        Return Fix(1000 / (pauseDelay + makeDuration) / BUTTON_AUTOFIRE_STEP)
    End Function

    ''' <summary>
    ''' Picks the singular "shot" text only for exactly 1.
    ''' </summary>
    Private Sub refreshLblFiresPerSecond()
        'And display the correct value.
        If TrackBarTurboSpeed.Value <> 1 Then
            LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shots"), TrackBarTurboSpeed.Value)
        Else
            LblFiresPerSecond.Text = String.Format(Form1.lenguageDictionary("shot"), TrackBarTurboSpeed.Value)
        End If
    End Sub
    ''' <summary>
    ''' Inverse of calculateFiresPerSecond using the current makeDuration, which must already be
    ''' set. For 10 fires per second and makeDuration 17: 1000 / 3 / 10 = 33.3, minus 17 gives 16.3,
    ''' truncated to 16; feeding 16 back gives 10 again. Expects a positive rate.
    ''' </summary>
    Public Function calculatePauseDuration(ByVal FiresPerSecond As Integer) As Integer

        Return Fix(1000 / BUTTON_AUTOFIRE_STEP / FiresPerSecond - makeDuration)
    End Function

    ''' <summary>
    ''' Applies one tooltip text to every control below this one.
    ''' </summary>
    Public Sub SetToolTip(ByVal tt As ToolTip, ByVal message As String)
        ApplyToolTipToChildControls(Me, tt, message)
    End Sub

    Private Sub ApplyToolTipToChildControls(ByVal parent As Control, _
            ByVal tt As ToolTip, ByVal message As String)
        ' Recurses into each child; a child with no controls adds nothing, so the whole tree gets
        ' the text.
        For Each control As Control In parent.Controls
            tt.SetToolTip(control, message)
            ' If control is a parent control, recursively call 
            'this method to
            ' set the tool tip on all of it's children.
            If parent.HasChildren Then
                ApplyToolTipToChildControls(control, tt, message)
            End If
        Next control
    End Sub

    ''' <summary>
    ''' Returns the restoreData array itself, not a copy, so a caller that edits it changes the
    ''' snapshot.
    ''' </summary>
    Public Function restoreDeviceData() As Byte()
        Return restoreData
    End Function

    ''' <summary>
    ''' Copies the view state into a TelleLorDeserializeData and writes it with writeDeviceConfig,
    ''' showing an error box if any block fails. Nothing happens without an open device.
    ''' </summary>
    Private Sub ButtonSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSendData.Click
        If IsNothing(_modelWatched) Then
            Exit Sub
        End If
        If _modelWatched.IsOpen = False Then
            Exit Sub
        End If

        ' Arrays are sized for 4 players by 16 entries, but only rows 0 and 1 are filled. Per
        ' player, entries 0 to 3 are the POV activations and entries 4 to 14 the eleven buttons.
        Dim sendData As New TelleLorDeserializeData()
        ReDim sendData.autoFireEnabled(4 - 1)
        ReDim sendData.POVState(4 - 1)
        ReDim sendData.buttonLogic(4 - 1, 16 - 1)
        ReDim sendData.buttonAutoFireEnabled(4 - 1, 16 - 1)
        ReDim sendData.buttonState(4 - 1, 11 - 1)
        ReDim sendData.buttonJoysActivated(4 - 1, 16 - 1)
        ReDim sendData.buttonKeybActivated(4 - 1, 16 - 1)
        ReDim sendData.keycodes(4 - 1, 16 - 1)


        If ChkInitialAFConfig.Checked Then
            sendData.initialAutoFireCanEnableDisable = True
        Else
            sendData.initialAutoFireCanEnableDisable = False
        End If

        sendData.POVState(0) = _viewJoystick1.modelObjects._POV.position
        sendData.mapP1POV2Analog = _viewJoystick1.modelObjects._RemapPOV2Analogs.value
        Dim i As Integer
        'activation to normal mode.
        For i = 0 To 4 - 1
            sendData.buttonJoysActivated(0, i) = _viewJoystick1.POV().activated(i)
        Next
        ' Button 10 drawn in special mode turns on the player's autofire enable; any button drawn
        ' in turbo mode turns on its own autofire flag.
        If _viewJoystick1.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then
            sendData.autoFireEnabled(0) = True
        End If
        For i = 0 To 11 - 1
            sendData.buttonLogic(0, i + 4) = _viewJoystick1.modelObjects._buttons(i).logic
            If _viewJoystick1.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then
                sendData.buttonAutoFireEnabled(0, i + 4) = True
            End If
            sendData.buttonJoysActivated(0, i + 4) = _viewJoystick1.modelObjects._buttons(i).activate
        Next

        sendData.POVState(1) = _viewJoystick2.modelObjects._POV.position
        sendData.mapP2POV2Analog = _viewJoystick2.modelObjects._RemapPOV2Analogs.value
        For i = 0 To 4 - 1
            sendData.buttonJoysActivated(1, i) = _viewJoystick2.POV().activated(i)
        Next
        If _viewJoystick2.modelObjects._buttons(10).BackgroundMode = buttonModes.special Then
            sendData.autoFireEnabled(1) = True
        End If
        For i = 0 To 11 - 1
            sendData.buttonLogic(1, i + 4) = _viewJoystick2.modelObjects._buttons(i).logic
            If _viewJoystick2.modelObjects._buttons(i).BackgroundMode = buttonModes.turbo Then
                sendData.buttonAutoFireEnabled(1, i + 4) = True
            End If
            sendData.buttonJoysActivated(1, i + 4) = _viewJoystick2.modelObjects._buttons(i).activate
        Next


        ' The keyboard view holds both players' keys in one list: 0 to 14 for player 1 and 15 to
        ' 29 for player 2.
        For i = 0 To 15 - 1
            sendData.buttonKeybActivated(0, i) = _viewKeyboard.keyValues(i).active
            sendData.buttonKeybActivated(1, i) = _viewKeyboard.keyValues(15 + i).active
            sendData.keycodes(0, i) = _viewKeyboard.keyValues(i)
            sendData.keycodes(1, i) = _viewKeyboard.keyValues(15 + i)

        Next

        sendData.autofirePauseDuration = pauseDuration
        sendData.autofireMakeDuration = makeDuration
        sendData.debaucingValue = debauncingValue
        If Not writeDeviceConfig(sendData) Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End If
    End Sub

    ''' <summary>
    ''' Confirms with the user, writes the detection buffer as CONFIG1, then disables the control
    ''' and starts TmrDetect. The tick reads the device's answer and re-enables the control on each
    ''' of its exit paths.
    ''' </summary>
    Private Sub ButtonNANC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNANC.Click
        If IsNothing(_modelWatched) Then
            Exit Sub
        End If
        If _modelWatched.IsOpen = False Then
            Exit Sub
        End If

        ''action that will change autofire enable to 0x00000000

        Dim res As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("dontPressText")), vbOKCancel + vbExclamation, String.Format(Form1.lenguageDictionary("dontPressTitle")))
        If res = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' AllAutoFireOFFAllNAButtons also snapshots lastDeviceData into restoreData, which
        ' TmrDetect_Tick needs; the command goes to index 1 of the Write layout.
        Dim configData As Byte() = AllAutoFireOFFAllNAButtons()
        configData(1) = TelleLorCMD.CMD_SET_CONFIG1
        Dim writeResult As Boolean = _modelWatched.Write(configData)
        If Not writeResult Then
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), vbExclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Exit Sub
        End If
        Me.Enabled = False

        TmrDetect.Enabled = True

    End Sub

    ''' <summary>
    ''' Builds a Write-layout buffer from the last CONFIG1 reply by shifting every byte up one
    ''' place, so report byte k goes to index k + 1. It then sets indexes 3 to 10 to &amp;HFF, index
    ''' 2 to 0 and indexes 14 to 21 to 0, keeping 11 to 13 from report bytes 10 to 12. Before any
    ''' CONFIG1 reply, lastDeviceData is still all zero.
    ''' </summary>
    Function AllAutoFireOFFAllNAButtons() As Byte()
        Dim SentData(ENDPOINT_DATA_SIZE) As Byte
        Dim i As Integer
        For i = 0 To ENDPOINT_DATA_SIZE - 1
            SentData(i + 1) = lastDeviceData(i)
        Next
        ' The snapshot stays in report layout, with the command at index 0, so TmrDetect_Tick
        ' sends it with WriteReport.
        Array.Copy(lastDeviceData, restoreData, restoreData.Length)
        SentData(0) = 0

        For i = 3 To 10
            SentData(i) = &HFF
        Next
        SentData(2) = &H0
        SentData(11) = lastDeviceData(10)
        SentData(12) = lastDeviceData(11)
        SentData(13) = lastDeviceData(12)

        For i = 14 To 21
            SentData(i) = &H0
        Next

        Return SentData
    End Function

    ''' <summary>
    ''' The timer is switched off first so the tick runs once per detection. One blocking read
    ''' decides the outcome: a failed read, or any of the low four bits of data byte 1 set, restores
    ''' the snapshot.
    ''' </summary>
    Private Sub TmrDetect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrDetect.Tick
        TmrDetect.Enabled = False
        If IsNothing(_modelWatched) Then
            'shouldn never happen
            Me.Enabled = True
            Exit Sub
        End If
        If _modelWatched.IsOpen = False Then
            Me.Enabled = True
            Exit Sub
        End If


        Dim report As New HidReport(ENDPOINT_DATA_SIZE)
        report.ReportId = &H0
        report = _modelWatched.ReadReport()
        ' The comparisons bind left to right, so the first test is (ReadStatus = Success) = False,
        ' that is, a failed read.
        If report.ReadStatus = HidDeviceData.ReadStatus.Success = False Or (report.Data(1) And &HF) <> 0 Then
            'the detection was not succesfull: the configuration saved before it is written back.
            Dim restoreReport As New HidReport(ENDPOINT_DATA_SIZE)
            restoreData(0) = TelleLorCMD.CMD_SET_CONFIG1
            Array.Copy(restoreData, restoreReport.Data, restoreReport.Data.Count)
            _modelWatched.WriteReport(restoreReport)
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), vbExclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If

        ' Eight bytes starting at data byte 13 are taken from the reply. Only the low nibble of
        ' bytes 0, 2, 4 and 6 is rewritten; high nibbles and odd bytes pass through.
        Dim autofireData(7) As Byte
        For i As Integer = 0 To autofireData.Count - 1
            autofireData(i) = report.Data(13 + i)
        Next

        Dim newBitValue As Byte = 0
        ' Low nibble values 0 to 7 map to 1, 3, 2, 6, 4, &HC, 8 and 9, and any other value maps to
        ' 0. For example &H25 has low nibble 5, which becomes &HC, so the byte becomes &H2C. The
        ' same table is applied to bytes 2, 4 and 6 below.
        Select Case autofireData(0) And &HF
            Case &H0
                newBitValue = newBitValue Or &H1
            Case &H1
                newBitValue = newBitValue Or &H3
            Case &H2
                newBitValue = newBitValue Or &H2
            Case &H3
                newBitValue = newBitValue Or &H6
            Case &H4
                newBitValue = newBitValue Or &H4
            Case &H5
                newBitValue = newBitValue Or &HC
            Case &H6
                newBitValue = newBitValue Or &H8
            Case &H7
                newBitValue = newBitValue Or &H9
            Case Else
                newBitValue = newBitValue And &HF0
        End Select
        autofireData(0) = (autofireData(0) And &HF0) Or newBitValue

        newBitValue = 0
        Select Case autofireData(2) And &HF
            Case &H0
                newBitValue = newBitValue Or &H1
            Case &H1
                newBitValue = newBitValue Or &H3
            Case &H2
                newBitValue = newBitValue Or &H2
            Case &H3
                newBitValue = newBitValue Or &H6
            Case &H4
                newBitValue = newBitValue Or &H4
            Case &H5
                newBitValue = newBitValue Or &HC
            Case &H6
                newBitValue = newBitValue Or &H8
            Case &H7
                newBitValue = newBitValue Or &H9
            Case Else
                newBitValue = newBitValue And &HF0
        End Select
        autofireData(2) = (autofireData(2) And &HF0) Or newBitValue


        newBitValue = 0
        Select Case autofireData(4) And &HF
            Case &H0
                newBitValue = newBitValue Or &H1
            Case &H1
                newBitValue = newBitValue Or &H3
            Case &H2
                newBitValue = newBitValue Or &H2
            Case &H3
                newBitValue = newBitValue Or &H6
            Case &H4
                newBitValue = newBitValue Or &H4
            Case &H5
                newBitValue = newBitValue Or &HC
            Case &H6
                newBitValue = newBitValue Or &H8
            Case &H7
                newBitValue = newBitValue Or &H9
            Case Else
                newBitValue = newBitValue And &HF0
        End Select
        autofireData(4) = (autofireData(4) And &HF0) Or newBitValue


        newBitValue = 0
        Select Case autofireData(6) And &HF
            Case &H0
                newBitValue = newBitValue Or &H1
            Case &H1
                newBitValue = newBitValue Or &H3
            Case &H2
                newBitValue = newBitValue Or &H2
            Case &H3
                newBitValue = newBitValue Or &H6
            Case &H4
                newBitValue = newBitValue Or &H4
            Case &H5
                newBitValue = newBitValue Or &HC
            Case &H6
                newBitValue = newBitValue Or &H8
            Case &H7
                newBitValue = newBitValue Or &H9
            Case Else
                newBitValue = newBitValue And &HF0
        End Select
        autofireData(6) = (autofireData(6) And &HF0) Or newBitValue

        ' newSentData ends up as the restoreData array itself, so these edits also change the
        ' snapshot. The patched bytes replace bytes 13 to 20, and the result is copied into the
        ' reply object and sent with the CONFIG1 command at index 0.
        Dim newSentData(ENDPOINT_DATA_SIZE - 1) As Byte
        newSentData = restoreDeviceData()
        newSentData(0) = TelleLorCMD.CMD_SET_CONFIG1
        For i As Integer = 0 To autofireData.Count - 1
            newSentData(13 + i) = autofireData(i)
        Next
        Array.Copy(newSentData, report.Data, report.Data.Count)
        Dim result As Boolean = _modelWatched.WriteReport(report)
        If Not result Then
            MsgBox(String.Format(Form1.lenguageDictionary("detectionFailedText")), vbExclamation, String.Format(Form1.lenguageDictionary("detectionFailedTitle")))
            Me.Enabled = True
            Exit Sub
        End If
        Me.Enabled = True
        MsgBox(String.Format(Form1.lenguageDictionary("detectionSuccessText")), vbInformation, String.Format(Form1.lenguageDictionary("detectionSuccessTitle")))
    End Sub

    ''' <summary>
    ''' Writes four blocks in order: CONFIG1, CONFIG2, key codes 1 and key codes 2, each with its
    ''' command at byte 1 of the Write layout. It stops at the first failed write, so later blocks
    ''' are not sent, and any exception, including one from a serializer, yields False.
    ''' </summary>
    Protected Overridable Function writeDeviceConfig(ByVal deviceDesesializedData As TelleLorDeserializeData) As Boolean
        Dim result As Boolean = False

        Try
            Dim sentData() As Byte = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)
            sentData(1) = TelleLorCMD.CMD_SET_CONFIG1
            result = _modelWatched.Write(sentData)
            If Not result Then
                Return result
            End If
            sentData = telleLor4PSerializer.serializeConfig2(deviceDesesializedData)
            sentData(1) = TelleLorCMD.CMD_SET_CONFIG2
            result = _modelWatched.Write(sentData)
            If Not result Then
                Return result
            End If
            sentData = telleLor4PSerializer.serializeKeyCodes1(deviceDesesializedData)
            sentData(1) = TelleLorCMD.CMD_SET_KEYCODES1
            result = _modelWatched.Write(sentData)
            If Not result Then
                Return result
            End If
            sentData = telleLor4PSerializer.serializeKeyCodes2(deviceDesesializedData)
            sentData(1) = TelleLorCMD.CMD_SET_KEYCODES2
            result = _modelWatched.Write(sentData)
            If Not result Then
                Return result
            End If
        Catch e As Exception
            Return False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Confirms first, then writes the four default buffers without checking their results. It
    ''' waits 200 ms and reads the configuration back with getDeviceConfig, so the views show what
    ''' the device now holds.
    ''' </summary>
    Private Sub ButtonFactorySettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFactorySettings.Click
        Dim res As MsgBoxResult
        res = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), vbOKCancel + vbExclamation, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        If res = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        If IsNothing(_modelWatched) Then
            Exit Sub
        End If
        If _modelWatched.IsOpen = False Then
            Exit Sub
        End If
        Dim SentData(ENDPOINT_DATA_SIZE) As Byte

        SentData = SerializeDefautData()
        _modelWatched.Write(SentData)
        SentData = SerializeDefautData2()
        _modelWatched.Write(SentData)
        SentData = SerializeDefaultKeyCodes1()
        _modelWatched.Write(SentData)
        SentData = SerializeDefaultKeyCodes2()
        _modelWatched.Write(SentData)
        Thread.Sleep(200)
        getDeviceConfig()
    End Sub

    ''' <summary>
    ''' Reads lastDeviceData, so it must run after the CONFIG1 reply is copied there. With audio
    ''' allowed and a player object present, it sets the volume to 40 and writes the firmware
    ''' version into LblInfo; any error is swallowed.
    ''' </summary>
    Private Sub showMediaInfo()
        Dim data As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(lastDeviceData)
        If IsNothing(_artWorkOptions) Then
        Else
            Try
                Dim WMP As Object = _artWorkOptions.getWMP
                If (_artWorkOptions.canPlayAudio = True And Not IsNothing(WMP)) Then
                    WMP.settings.volume = 40
                    LblInfo.Text = "USB Puzzle (v" + data.firmVersion + ")"
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' True for an empty array as well as an all-zero one.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data() As Byte) As Boolean
        For Each b As Byte In data
            If b <> &H0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Confirms with the user, then writes a buffer whose only nonzero byte is the identify command
    ''' at byte 1.
    ''' </summary>
    Private Sub ButtonIdentify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIdentify.Click

        Dim res As MsgBoxResult
        res = MsgBox(String.Format(Form1.lenguageDictionary("identifyDeviceText")), vbOKCancel + vbInformation, String.Format(Form1.lenguageDictionary("identifyDeviceTitle")))
        If res = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        If IsNothing(_modelWatched) Then
            Exit Sub
        End If
        If _modelWatched.IsOpen = False Then
            Exit Sub
        End If
        Dim SentData(ENDPOINT_DATA_SIZE) As Byte

        SentData(1) = TelleLorCMD.CMD_IDENTIFY
        _modelWatched.Write(SentData)
    End Sub

    ''' <summary>
    ''' Asks to switch to the other mode and sends it with setDeviceMode; Cancel leaves everything
    ''' as it is.
    ''' </summary>
    Public Sub ToggleDeviceMode()
        Dim res As MsgBoxResult
        If deviceMode = TelleLorDeviceMode.DEVICE_MODE_JOYSTICK Then
            res = MsgBox(String.Format(Form1.lenguageDictionary("changeDeviceModeToHybridText")), vbOKCancel + vbInformation, String.Format(Form1.lenguageDictionary("changeDeviceModeToHybridTitle")))
            If res = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            setDeviceMode(TelleLorDeviceMode.DEVICE_MODE_HYBRID)
        Else
            res = MsgBox(String.Format(Form1.lenguageDictionary("changeDeviceModeToJoystickText")), vbOKCancel + vbInformation, String.Format(Form1.lenguageDictionary("changeDeviceModeToJoystickTitle")))
            If res = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            setDeviceMode(TelleLorDeviceMode.DEVICE_MODE_JOYSTICK)
        End If
    End Sub

    ''' <summary>
    ''' Writes the mode command with the mode in byte 1 and retries on failure; after 11 failed
    ''' writes it gives up without sending anything else. The same report is then resent as a reset,
    ''' so byte 1 still holds the mode. Its retries share the counter and stop once it passes 2000.
    ''' </summary>
    Private Sub setDeviceMode(ByVal aDeviceMode As TelleLorDeviceMode)
        Dim request As New HidReport(ENDPOINT_DATA_SIZE)
        Dim count As Integer = 0
        request.ReportId = &H0
        request.Data(0) = TelleLorCMD.CMD_SET_DEVICE_MODE
        request.Data(1) = aDeviceMode
        While Not _modelWatched.WriteReport(request)
            count += 1
            If count > 10 Then Exit Sub
        End While

        request.ReportId = &H0
        request.Data(0) = TelleLorCMD.CMD_RESET
        While Not _modelWatched.WriteReport(request)
            count += 1
            If count > 2000 Then Exit While
        End While

    End Sub
End Class
