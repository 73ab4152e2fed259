' Shows and edits the per-button key mappings of a HID device that exchanges 32-byte reports.
' initialize wraps a HidDevice in USBMiniKeySL, and startRefreshingDevice opens it and asks for
' its settings. Each request goes through GetConfigurationData, which writes a command report and
' passes every reply through ReceivedData and RefreshViewDeviceData into refreshData; that fills
' _keyValues, and setInputProperties then mirrors the selected entry into the checkboxes and combo
' boxes. Edits flow back from the control handlers into _keyValues, and Button1 packs them with
' pauseDuration, makeDuration and debauncingValue (captured from earlier replies) into the four
' reports that writeDeviceConfig sends. The done flag is shared between the request loop and the
' reply handler.
Imports HidLibrary
Public Class USBMiniKeyv3View
    ''' <summary>
    ''' Report length in bytes; lastDeviceData and restoreData get indexes 0 to 31 from it.
    ''' </summary>
    Private Const ENDPOINT_DATA_SIZE As Integer = 32
    ''' <summary>
    ''' Wrapper whose inner _myDev is the HidDevice used for every read, write, open and close in
    ''' this control.
    ''' </summary>
    Protected Friend _myDev As USBMiniKeySL
    ''' <summary>
    ''' Holds only codes 0 to 255 that have a keyString, in ascending order; populateComboBox adds
    ''' them to ComboKeys in the same order, so ComboKeys index i always means keyCodes(i).
    ''' </summary>
    Dim keyCodes As New ArrayList
    ''' <summary>
    ''' Thirty entries (0 to 29) indexed by ComboInputs.SelectedIndex; refreshData writes the active
    ''' flag of entries 0 to 25 and the key codes of entries 0 to 12 only.
    ''' </summary>
    Protected Friend _keyValues(29) As keyValue4
    ''' <summary>
    ''' Index of the input that acts as the shift key; 255 (&amp;HFF) means none, and it can never
    ''' equal a valid input index 0 to 29.
    ''' </summary>
    Protected Friend shiftKey As Byte = 255
    ''' <summary>
    ''' True from startRefreshingDevice until the first altered-params reply is handled, so that
    ''' first reply triggers a full refreshData instead of refreshSilentData.
    ''' </summary>
    Dim _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions
    ''' <summary>
    ''' Previous altered-params reply, kept so searchDeviceChanges can compare the next one byte by
    ''' byte.
    ''' </summary>
    Dim lastDeviceData(ENDPOINT_DATA_SIZE - 1) As Byte
    Dim restoreData(ENDPOINT_DATA_SIZE - 1) As Byte

    ''' <summary>
    ''' Timing values read from device replies and written back unchanged by Button1; they stay 0 if
    ''' no such reply has arrived.
    ''' </summary>
    Dim pauseDuration As Integer = 0
    Dim makeDuration As Integer = 0
    Dim debauncingValue As Integer = 0

    ''' <summary>
    ''' Each step runs inside a Try whose Catch is empty, so an exception part way through leaves
    ''' the later labels and lists unset without any message.
    ''' </summary>
    Private Sub MiniKeyView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim i As Integer
            ' Count is 30, so every slot gets its own keyValue4 before any handler writes fields
            ' into it.
            For i = 0 To _keyValues.Count - 1
                _keyValues(i) = New keyValue4
            Next


            ' getKeyCodes must run first because populateComboBox builds the ComboKeys items from
            ' keyCodes.
            getKeyCodes()
            populateComboBox(ComboKeys)
            ' Setting the index raises ComboInputs_SelectedIndexChanged, which shows the first
            ' input's settings.
            Me.ComboInputs.SelectedIndex = 0
            LblSelectButton.Text = Form1.lenguageDictionary("lblSelectButton")
            CheckActive.Text = Form1.lenguageDictionary("checkActivate")


            Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
            Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
            Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Closes the given device if it is open, then wraps it. The device stays closed until
    ''' startRefreshingDevice opens it. Passing Nothing still builds a wrapper around Nothing, which
    ''' startRefreshingDevice later detects and skips.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)

        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then
                objectWatched.CloseDevice()
            End If
        End If
        _myDev = New USBMiniKeySL(objectWatched)
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' Reset by GetConfigurationData before each request and set True by RefreshViewDeviceData when
    ''' it handles a recognised configuration reply.
    ''' </summary>
    Dim done As Boolean = False
    ''' <summary>
    ''' Sends the command and reads one report per pass, up to 100 passes, stopping early once a
    ''' pass's reply has set done. A reply counts only if RefreshViewDeviceData recognises its
    ''' command byte, so altered-params reports and timeouts make the loop send the request again.
    ''' </summary>
    Public Sub GetConfigurationData(ByVal cmd As TelleLorCMD)
        Dim i As Integer
        Dim Output As New HidReport(ENDPOINT_DATA_SIZE)
        done = False
        For i = 0 To 99  'Aříkáme, že vše může podlehnou několika inputům z klávesnice tak se opakuje dokud se neodpoví(několikrát)
            If done Then
                Exit For
            End If
            Output.ReportId = 0
            ' The command goes in byte 0 and its complement in byte 31. For example, command &H12
            ' gives &H12 Xor 255 = &HED.
            Output.Data(0) = cmd

            'we encode the lasr positions withthe notation: result =(cmd ^ 255); 
            Output.Data(31) = cmd Xor 255
            _myDev._myDev.WriteReport(Output)
            ' Waits up to 100 ms for a report. ReceivedData then runs on this same thread, so done
            ' is already updated when the loop tests it on the next pass.
            Output = _myDev._myDev.ReadReport(100)
            ReceivedData(Output)
        Next
        ' done stays False only when no pass got a matching reply, even one received in the last
        ' pass.
        If Not done Then
            MsgBox("Error reading device information")
        End If
    End Sub

    ''' <summary>
    ''' Forwards only reports read with Success status; timeouts and other statuses are dropped,
    ''' leaving done unchanged so the caller's loop retries.
    ''' </summary>
    Public Sub ReceivedData(ByVal Hr As HidReport)

        If (Hr.ReadStatus = HidDeviceData.ReadStatus.Success) Then
            RefreshViewDeviceData(Hr.Data)
        Else
            'This error will occour when the device will be unplugged
        End If
    End Sub

    ''' <summary>
    ''' Signature used to re-run RefreshViewDeviceData on the control's UI thread.
    ''' </summary>
    Public Delegate Sub SetViewDeviceData(ByVal data As Byte())
    ''' <summary>
    ''' Dispatches one received report. It returns at once for a disposed control and for an
    ''' all-zero report. Altered-params reports are diffed and stored. The five configuration
    ''' replies are deserialized into _keyValues and set done; every other command is ignored.
    ''' </summary>
    Public Sub RefreshViewDeviceData(ByVal data As Byte())
        If Me.Disposing Or Me.IsDisposed Then
            Exit Sub
        End If
        Try
            ' From a non-UI thread, the call re-enters this method through Invoke and then stops;
            ' if Invoke throws, the report is dropped.
            If Me.InvokeRequired Then
                Dim d As New SetViewDeviceData(AddressOf RefreshViewDeviceData)
                Me.Invoke(d, New Object() {data})
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        ' An all-zero report is treated as no data: nothing is stored and done is not set.
        If ArrayZeroed(data) Then
            Exit Sub
        End If
        ' Masking with &H7F ignores bit 7 of the command byte, so &H85 and &H05 both select the
        ' case for 5.
        Select Case data(0) And &H7F
            Case TelleLorCMD.CMD_GET_ALTERED_PARAMS
                searchDeviceChanges(lastDeviceData, data, _firstDeviceData)
                ' Copies as many bytes as lastDeviceData holds (32) so the next altered-params
                ' report is compared against this one. This case exits before done is set.
                Array.Copy(data, lastDeviceData, System.Linq.Enumerable.Count(lastDeviceData))
                _firstDeviceData = False
                Exit Sub
            ' These five commands have no body here and fall through to set done; any other
            ' command exits in Case Else.
            Case TelleLorCMD.CMD_GET_CONFIG2, TelleLorCMD.CMD_GET_KEYCODES1, TelleLorCMD.CMD_GET_KEYCODES2, TelleLorCMD.CMD_GET_SHIFT_KEYCODES1, TelleLorCMD.CMD_GET_SHIFT_KEYCODES2
            Case Else
                Exit Sub
        End Select
        done = True
        Dim deviceData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(data)
        ' The debounce value is taken only from CONFIG2 replies, because the other replies
        ' deserialize without it.
        If (data(0) And &H7F) = TelleLorCMD.CMD_GET_CONFIG2 Then
            debauncingValue = deviceData.debaucingValue
        End If
        refreshData(deviceData)
    End Sub

    ''' <summary>
    ''' Deserializes both the previous and the new report, refreshing fully on the first report and
    ''' through refreshSilentData afterwards. It then reads the timing bytes straight from the raw
    ''' arrays.
    ''' </summary>
    Private Sub searchDeviceChanges(ByVal oldDeviceData As Byte(), ByVal newDeviceData As Byte(), ByVal firstSetting As Boolean)
        Dim oldDeserData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(oldDeviceData)
        Dim newDeserData As TelleLorDeserializeData = telleLor4PDeserializer.deserialize(newDeviceData)
        If firstSetting Then
            refreshData(newDeserData)
        Else
            refreshSilentData(oldDeserData, newDeserData)
        End If
        ' The values change only when the bytes differ, so they keep their last value between
        ' reports.
        If oldDeviceData(12) <> newDeviceData(12) Then
            makeDuration = newDeviceData(12)
        End If
        ' Byte 11 is the high byte and byte 10 the low byte: with byte 11 = 1 and byte 10 = 44,
        ' pauseDuration = 1 * 256 + 44 = 300.
        If (oldDeviceData(10) <> newDeviceData(10)) Or (oldDeviceData(11) <> newDeviceData(11)) Then
            pauseDuration = newDeviceData(11)
            pauseDuration = pauseDuration * 256
            pauseDuration = pauseDuration + newDeviceData(10)
        End If
    End Sub
    ''' <summary>
    ''' Requests three sections in order, and each call blocks until its reply arrives or 100 passes
    ''' run out. KEYCODES2 and SHIFT_KEYCODES2 replies are handled by RefreshViewDeviceData but not
    ''' requested here.
    ''' </summary>
    Public Sub getDeviceConfig()
        Me.GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        Me.GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        Me.GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
    End Sub

    ''' <summary>
    ''' Stores the media options for stopRefreshingDevice, then opens the device, reads its
    ''' configuration and shows its keys. It does nothing if the wrapper holds no device.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions

        If IsNothing(_myDev._myDev) Then
            Exit Sub
        End If
        If Not _myDev._myDev.IsOpen Then
            _myDev._myDev.OpenDevice()
        End If
        getDeviceConfig()
        ' Set only after the configuration reads, so the next altered-params reply gets a full
        ' refresh.
        _firstDeviceData = True
        showDeviceCurrentKeys()
    End Sub

    ''' <summary>
    ''' Closes and disposes the device, closes the player from the stored media options, and
    ''' disposes this control. Any exception from the player step, including one caused by options
    ''' never having been set, is swallowed.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then
                _myDev._myDev.CloseDevice()
            End If
            _myDev._myDev.Dispose()

        End If
        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception

        End Try

        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Returns the HidDevice held inside the wrapper.
    ''' </summary>
    Public Function getDevice() As HidDevice
        getDevice = _myDev._myDev
    End Function
    ''' <summary>
    ''' Asks the wrapper to read the keys and shows a localized error box if readKeys returns False.
    ''' </summary>
    Public Sub showDeviceCurrentKeys()
        If IsNothing(_myDev) Then
            Exit Sub
        End If
        If Not _myDev.readKeys() Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited mappings, and only when a wrapper exists and its device is open. It builds
    ''' a TelleLorDeserializeData whose arrays hold 4 rows of 16 (11 for buttonState) and fills row
    ''' 0, entries 0 to 12, from the current entries. It then writes the result through
    ''' writeDeviceConfig.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If IsNothing(_myDev) Then
                Exit Sub
            End If

            If Not _myDev._myDev.IsOpen Then
                Exit Sub
            End If


            Dim deviceData As TelleLorDeserializeData
            deviceData = Nothing
            Dim i As Integer
            ' ReDim takes upper bounds, so (3) gives 4 elements and (3, 15) gives 4 by 16.
            ReDim deviceData.autoFireEnabled(3)
            ReDim deviceData.POVState(3)

            ReDim deviceData.buttonLogic(3, 15)
            ReDim deviceData.buttonAutoFireEnabled(3, 15)
            ReDim deviceData.buttonState(3, 10)
            ReDim deviceData.buttonJoysActivated(3, 15)
            ReDim deviceData.buttonKeybActivated(3, 15)

            ReDim deviceData.keycodes(3, 15)

            ' Only entries 0 to 12 are copied, matching what refreshData loads for key codes; the
            ' other rows and all autofire and state arrays keep their default values.
            For i = 0 To 12
                ' An active byte counts as enabled when it is nonzero.
                deviceData.buttonKeybActivated(0, i) = (keyValues(i).active <> 0)
                deviceData.keycodes(0, i) = keyValues(i)
            Next
            deviceData.shiftKey = Me.shiftKey
            ' Timing and debounce values go back exactly as last read from the device, or 0 if
            ' none was read.
            deviceData.autofirePauseDuration = pauseDuration
            deviceData.autofireMakeDuration = makeDuration

            deviceData.debaucingValue = debauncingValue
            If Not writeDeviceConfig(deviceData) Then
                MsgBox("Cant save config")
            End If

            Exit Sub
        Catch ex As Exception
            ' Any exception while building or writing shows the localized save error instead of
            ' the plain message used when a write returns False.
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            Exit Sub

        End Try
    End Sub


    ''' <summary>
    ''' Writes four reports in a fixed order: CONFIG1, CONFIG2, KEYCODES1, then SHIFT_KEYCODES1. It
    ''' returns False at the first Write that fails, so the later sections are not sent, and it also
    ''' returns False on any exception. It returns True only if all four writes succeed.
    ''' </summary>
    Private Function writeDeviceConfig(ByVal deviceDesesializedData As TelleLorDeserializeData) As Boolean
        Dim ret As Boolean = False
        Dim byteOutput() As Byte
        Try
            byteOutput = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)

            ret = _myDev._myDev.Write(byteOutput)
            If Not ret Then
                Return ret
            End If
            byteOutput = telleLor4PSerializer.serializeConfig2(deviceDesesializedData)

            ret = _myDev._myDev.Write(byteOutput)
            If Not ret Then
                Return ret
            End If
            byteOutput = telleLor4PSerializer.serializeKeyCodes1(deviceDesesializedData)

            ret = _myDev._myDev.Write(byteOutput)
            If Not ret Then
                Return ret
            End If

            byteOutput = telleLor4PSerializer.serializeShiftKeyCodes1(deviceDesesializedData)

            ret = _myDev._myDev.Write(byteOutput)
            If Not ret Then
                Return ret
            End If

        Catch ex As Exception
            Return False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' After confirmation, and only with an open device, writes the four default reports in the
    ''' same order writeDeviceConfig uses. It then pauses 200 ms and reads the three sections back
    ''' so the controls show what the device now holds.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim outputRepot As Byte()
        Dim result As MsgBoxResult


        result = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        If result = MsgBoxResult.Cancel Then
            Exit Sub
        End If


        If IsNothing(_myDev._myDev) Then
            Exit Sub
        End If
        If Not _myDev._myDev.IsOpen Then
            Exit Sub
        End If

        ReDim outputRepot(ENDPOINT_DATA_SIZE)


        outputRepot = SerializeDefautData()
        _myDev._myDev.Write(outputRepot)
        outputRepot = SerializeDefautData2()
        _myDev._myDev.Write(outputRepot)
        outputRepot = SerializeDefaultKeyCodes1()
        _myDev._myDev.Write(outputRepot)
        outputRepot = SerializeDefaultShiftKeyCodes1()
        _myDev._myDev.Write(outputRepot)
        Threading.Thread.Sleep(200)
        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds a report of ENDPOINT_DATA_SIZE + 1 = 33 bytes (indexes 0 to 32). Byte 0 stays 0, so
    ''' the command at index 1 and its complement at index 32 sit one position later than bytes 0
    ''' and 31 of the HidReport data in GetConfigurationData.
    ''' </summary>
    Public Function SerializeDefautData() As Byte()
        Dim Output() As Byte
        ReDim Output(ENDPOINT_DATA_SIZE)
        Output(1) = TelleLorCMD.CMD_SET_CONFIG1 'cmd
        Output(ENDPOINT_DATA_SIZE) = Output(1) Xor 255 ' InvCmd

        Output(2) = &H20 ' Len
        Output(3) = &HFF 'BUTTON00 = ON + FIRE + FILTERED
        Output(4) = &HFF 'BUTTON01 = ON + FIRE + FILTERED
        Output(5) = &HFF 'BUTTON02 = ON + FIRE + FILTERED
        Output(6) = &HFF 'BUTTON03 = ON + FIRE + FILTERED
        Output(7) = &HFF 'BUTTON04 = ON + FIRE + FILTERED
        Output(8) = &HFF 'BUTTON05 = ON + FIRE + FILTERED
        Output(9) = &HFF 'BUTTON06 = ON + FIRE + FILTERED
        Output(10) = &HFF 'BUTTON07 = ON + FIRE + FILTERED
        Output(11) = &H31 '49dec - period between partial inputs
        Output(12) = 0 '80ms make time
        Output(13) = 17
        Return Output
    End Function

    ''' <summary>
    ''' Same framing with CMD_SET_CONFIG2: bytes 2 to 17 and byte 19 are 255, byte 18 is 7, and the
    ''' remaining payload bytes stay 0.
    ''' </summary>
    Public Function SerializeDefautData2() As Byte()
        Dim Output() As Byte
        ReDim Output(ENDPOINT_DATA_SIZE)
        Output(1) = TelleLorCMD.CMD_SET_CONFIG2 'cmd
        Output(ENDPOINT_DATA_SIZE) = Output(1) Xor 255 ' InvCmd

        Output(2) = 255
        Output(3) = 255
        Output(4) = 255
        Output(5) = 255
        Output(6) = 255
        Output(7) = 255
        Output(8) = 255
        Output(9) = 255
        Output(10) = 255
        Output(11) = 255
        Output(12) = 255
        Output(13) = 255
        Output(14) = 255
        Output(15) = 255
        Output(16) = 255
        Output(17) = 255
        Output(18) = 7
        Output(19) = 255

        Return Output
    End Function

    ''' <summary>
    ''' Same framing with CMD_SET_KEYCODES1. Bytes 2 to 27 carry the default values, and bytes 28 to
    ''' 31 stay 0.
    ''' </summary>
    Private Function SerializeDefaultKeyCodes1() As Byte()
        Dim Output() As Byte

        ReDim Output(ENDPOINT_DATA_SIZE)
        Output(1) = TelleLorCMD.CMD_SET_KEYCODES1

        Output(ENDPOINT_DATA_SIZE) = Output(1) Xor 255 ' InvCmd

        Output(2) = &H0
        Output(3) = &H52
        Output(4) = &H0
        Output(5) = &H4F
        Output(6) = &H0
        Output(7) = &H51
        Output(8) = &H0
        Output(9) = &H50
        Output(10) = &H1
        Output(11) = &H0
        Output(12) = &H4
        Output(13) = &H0
        Output(14) = &H0
        Output(15) = &H2C
        Output(16) = &H2
        Output(17) = &H0
        Output(18) = &H0
        Output(19) = &H1D
        Output(20) = &H0
        Output(21) = &H28
        Output(22) = &H0
        Output(23) = &H22
        Output(24) = &H0
        Output(25) = &H1E
        Output(26) = &H0
        Output(27) = &H29

        Return Output
    End Function

    ''' <summary>
    ''' Only the command and its complement are set, so every shift key code payload byte is written
    ''' as 0.
    ''' </summary>
    Private Function SerializeDefaultShiftKeyCodes1() As Byte()
        Dim Output() As Byte

        ReDim Output(ENDPOINT_DATA_SIZE)
        Output(1) = TelleLorCMD.CMD_SET_SHIFT_KEYCODES1
        Output(ENDPOINT_DATA_SIZE) = Output(1) Xor 255 ' InvCmd

        Return Output
    End Function

    ''' <summary>
    ''' Re-reads the three sections; GetConfigurationData shows its own message when no reply
    ''' arrives, and this Catch covers exceptions only.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
            GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
            GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
            Exit Sub

        End Try
    End Sub


    ''' <summary>
    ''' Returns the array itself rather than a copy, so a caller that changes an entry changes what
    ''' this control saves.
    ''' </summary>
    Public Function keyValues() As keyValue4()
        keyValues = _keyValues
    End Function

    ''' <summary>
    ''' Reads and writes the caption shown in LblName.
    ''' </summary>
    Public Property nameText() As String
        Get
            Return LblName.Text
        End Get
        Set(ByVal Value As String)
            LblName.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides all the per-input editing controls together.
    ''' </summary>
    Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        LblSelectButton.Visible = visible
        ComboInputs.Visible = visible
        CheckShiftKey.Visible = visible
        CheckShiftMode.Visible = visible
        CheckActive.Visible = visible
        CheckLC.Visible = visible
        CheckLA.Visible = visible
        CheckLS.Visible = visible
        CheckLG.Visible = visible
        CheckRC.Visible = visible
        CheckRA.Visible = visible
        CheckRS.Visible = visible
        CheckRG.Visible = visible
        ComboKeys.Visible = visible

    End Sub

    ''' <summary>
    ''' Stores the checkbox state in the selected entry. Converting True to Byte gives 255 in VB,
    ''' and every reader only tests the value for nonzero.
    ''' </summary>
    Private Sub CheckActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckActive.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        _keyValues(ComboInputs.SelectedIndex).active = CType(CheckActive.Checked, Byte)

    End Sub

    ''' <summary>
    ''' Sets or clears one modifier bit of the selected entry, in modifierShiftMode when
    ''' CheckShiftMode is checked and in modifierMode otherwise. The clear masks &amp;HFE, &amp;HFD,
    ''' &amp;HFB, &amp;HF7, &amp;HEF, &amp;HDF, &amp;HBF and &amp;H7F clear bits 0 to 7 in the
    ''' handler order LC, LS, LA, LG, RC, RS, RA, RG. They must match the TelleLorModifier value
    ''' that each handler ORs in. For example, &amp;H03 And &amp;HFE = &amp;H02.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLC.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next

        If (CheckLC.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_CTRL_L)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_L)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HFE)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HFE)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for bit 1, cleared with &amp;HFD.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLS.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckLS.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_SHIFT_L)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_L)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HFD)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HFD)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for bit 2, cleared with &amp;HFB.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLA.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckLA.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_ALT_L)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_L)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HFB)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HFB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for bit 3, cleared with &amp;HF7.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLG.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckLG.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_GUI_L)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_L)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HF7)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HF7)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for bit 4, cleared with &amp;HEF.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRC.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckRC.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_CTRL_R)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_R)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HEF)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HEF)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for bit 5, cleared with &amp;HDF.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRS.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckRS.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_SHIFT_R)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_R)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HDF)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HDF)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for bit 6, cleared with &amp;HBF.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRA.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckRA.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_ALT_R)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_R)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &HBF)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &HBF)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for bit 7, cleared with &amp;H7F.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRG.CheckedChanged
        If (ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        If (CheckRG.Checked) Then
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_GUI_R)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_R)
            End If
        Else
            If (CheckShiftMode.Checked) Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = (_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And &H7F)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = (_keyValues(ComboInputs.SelectedIndex).modifierMode And &H7F)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching modes redisplays the selected entry's normal or shift key code and modifiers.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShiftMode.CheckedChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Only one input can be the shift key. Checking the box makes the selected input the shift
    ''' key, so with shiftKey 4 and input 7 selected it becomes 7. Unchecking clears shiftKey to
    ''' &amp;HFF only if it points at the selected input.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShiftKey.CheckedChanged
        If (CheckShiftKey.Checked) Then
            Me.shiftKey = ComboInputs.SelectedIndex
        ElseIf (shiftKey = ComboInputs.SelectedIndex) Then
            shiftKey = &HFF
        End If
    End Sub


    ''' <summary>
    ''' Copies each section the deserializer marked valid into _keyValues and then redisplays the
    ''' selected input.
    ''' </summary>
    Public Sub refreshData(ByRef newDeserData As TelleLorDeserializeData)

        Dim i As Integer
        Dim j As Integer
        Dim keypos As Integer = 0


        If (newDeserData.config2Valid) Then
            ' Two rows of 13 are copied in row-major order into entries 0 to 25, so
            ' buttonKeybActivated(1, 0) lands in _keyValues(13).
            For i = 0 To 1
                For j = 0 To 12
                    _keyValues(keypos).active = newDeserData.buttonKeybActivated(i, j)
                    keypos = keypos + 1
                Next
            Next
            shiftKey = newDeserData.shiftKey

        End If

        ' Key codes come only from row 0, so only entries 0 to 12 receive codes and modifiers.
        If (newDeserData.keycodes1Valid) Then
            For i = 0 To 12

                _keyValues(i).keyCode = newDeserData.keycodes(0, i).keyCode
                _keyValues(i).modifierMode = newDeserData.keycodes(0, i).modifierMode


            Next
        End If
        If (newDeserData.shiftKeycodes1Valid) Then
            For i = 0 To 12

                _keyValues(i).shiftKeyCode = newDeserData.keycodes(0, i).shiftKeyCode
                _keyValues(i).modifierShiftMode = newDeserData.keycodes(0, i).modifierShiftMode


            Next
        End If
        setInputProperties(ComboInputs.SelectedIndex)

    End Sub
    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)

    End Sub
    ''' <summary>
    ''' Tries every code from 0 to 255 and keeps the entries whose keyString is not Nothing, so the
    ''' list holds only codes that have a display name.
    ''' </summary>
    Private Sub getKeyCodes()
        Dim newKeyCode As keyValue4
        Dim i As Integer
        For i = 0 To 255
            newKeyCode = New keyValue4
            newKeyCode.modifierMode = 0
            newKeyCode.keyCode = i

            If newKeyCode.keyString <> Nothing Then
                keyCodes.Add(newKeyCode)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds items in the order of keyCodes, which keeps combo index and list index equal.
    ''' </summary>
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        For Each _keycode As keyValue4 In keyCodes
            comboBox.Items.Add(_keycode.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Loads the selected entry into the controls, using shift values when CheckShiftMode is
    ''' checked. It selects the ComboKeys item whose code matches, where the last match wins and no
    ''' match leaves the selection unchanged. Setting each Checked or SelectedIndex raises that
    ''' control's handler, which writes the same value back into the mode's field.
    ''' </summary>
    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        If aInpIndex < 0 Then
            Exit Sub
        End If
        Dim modifier As Byte = 0
        If (CheckShiftMode.Checked) Then
            modifier = _keyValues(aInpIndex).modifierShiftMode
            For i As Integer = 0 To keyCodes.Count - 1
                If (keyCodes(i).keyCode = _keyValues(ComboInputs.SelectedIndex).shiftKeyCode) Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        Else
            modifier = _keyValues(aInpIndex).modifierMode
            For i As Integer = 0 To keyCodes.Count - 1
                If (keyCodes(i).keyCode = _keyValues(ComboInputs.SelectedIndex).keyCode) Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        End If
        CheckActive.Checked = (_keyValues(aInpIndex).active <> 0)
        ' A nonzero result of the bitwise And counts as True, so each checkbox reflects one bit of
        ' the modifier byte.
        If (modifier And TelleLorModifier.USB_PUZZLE_CTRL_L) Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_SHIFT_L) Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_ALT_L) Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_GUI_L) Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_CTRL_R) Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_SHIFT_R) Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_ALT_R) Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If (modifier And TelleLorModifier.USB_PUZZLE_GUI_R) Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If
        ' shiftKey 255 never equals an index from 0 to 29, so no box is checked when no shift key
        ' is set.
        If (aInpIndex = shiftKey) Then
            CheckShiftKey.Checked = True
        Else
            CheckShiftKey.Checked = False
        End If

    End Sub

    Private Sub ComboInputs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInputs.SelectedIndexChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Stores the chosen code into the selected entry, as its shift code when CheckShiftMode is
    ''' checked and as its normal code otherwise; the ComboKeys index maps straight into keyCodes.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim inputIndex As Integer = ComboInputs.SelectedIndex
        If inputIndex < 0 Then
            Exit Sub
        End If
        If (CheckShiftMode.Checked) Then
            _keyValues(inputIndex).shiftKeyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(inputIndex).keyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        End If

    End Sub

    ''' <summary>
    ''' Returns True when every byte is 0, and also for an empty array.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data As Byte()) As Boolean
        For Each b As Byte In data
            If (b <> 0) Then
                Return False
            End If
        Next
        Return True
    End Function


End Class
