' Presents one keyboard-style HID device as a WinForms panel, where each input gets a key code, a
' shifted key code, modifier flags, an active flag and an optional shift-key role. It reads and
' writes those settings as fixed-size command packets. Reads go through GetConfigurationData,
' which sends a query and polls replies through ReceivedData and RefreshViewDeviceData until a
' recognized reply sets the shared done flag. refreshData then copies the decoded values into
' _keyValues, and setInputProperties shows the selected input. Edits in the input controls write
' straight back into _keyValues, and Button1 serializes them with the stored shift key, autofire
' and debounce values into four packets. initialize must run before startRefreshingDevice, and
' stopRefreshingDevice closes the device and disposes the control.
Option Explicit On

Public Class USBMiniKeyv4View
    Inherits System.Windows.Forms.UserControl

    Const ENDPOINT_DATA_SIZE As Integer = 32
    ''' <summary>
    ''' Wrapper around the HID device. Its inner _myDev is the HidLibrary device that every read,
    ''' write, open and close here goes through, so initialize must have set it before any other
    ''' device call.
    ''' </summary>
    Protected Friend _myDev As USBMiniKeySL
    ''' <summary>
    ''' Every keyValue4 whose key code has a key name, in ascending code order. Its positions match
    ''' ComboKeys items one to one, so a ComboKeys index is used directly as an index into this
    ''' list.
    ''' </summary>
    Dim keyCodes As New ArrayList()
    ''' <summary>
    ''' Thirty per-input settings, indices 0 to 29. refreshData fills active flags for 0 to 25 but
    ''' key codes only for 0 to 12, and Button1 saves only 0 to 12.
    ''' </summary>
    Protected Friend _keyValues(29) As keyValue4
    ''' <summary>
    ''' Index of the input acting as shift key, where &amp;HFF means none. It is set from CONFIG2
    ''' replies and from CheckShiftKey.
    ''' </summary>
    Protected Friend shiftKey As Byte = &HFF
    ''' <summary>
    ''' Lets RefreshViewDeviceData re-invoke itself on the UI thread.
    ''' </summary>
    Delegate Sub SetViewDeviceData(ByVal data() As Byte)
    ''' <summary>
    ''' Set True by startRefreshingDevice so that the next altered-params reply triggers a full
    ''' refreshData instead of the silent path.
    ''' </summary>
    Dim _firstDeviceData As Boolean
    Dim _artWorkOptions As MediaOptions
    ''' <summary>
    ''' Previous altered-params reply, compared byte by byte with the next one. It is all zero until
    ''' the first such reply, so any non-zero byte in that first reply counts as a change.
    ''' </summary>
    Dim lastDeviceData(ENDPOINT_DATA_SIZE - 1) As Byte
    Dim restoreData(ENDPOINT_DATA_SIZE - 1) As Byte
    ''' <summary>
    ''' Autofire timings come only from altered-params replies and stay 0 until one changes them.
    ''' Button1 writes them back as they stand.
    ''' </summary>
    Dim pauseDuration As Integer = 0
    Dim makeDuration As Integer = 0
    Dim debauncingValue As Integer = 0
    ''' <summary>
    ''' Set by RefreshViewDeviceData when an accepted configuration reply arrives, and polled by
    ''' GetConfigurationData to stop retrying.
    ''' </summary>
    Dim done As Boolean = False

    Private Sub MiniKeyView_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' _keyValues must be filled before anything reads it. Any exception in this handler is
            ' swallowed, leaving the control partly set up.
            For i As Integer = 0 To _keyValues.Count - 1
                _keyValues(i) = New keyValue4
            Next

            getKeyCodes()
            populateComboBox(ComboKeys)
            ' Setting the index raises SelectedIndexChanged, which calls setInputProperties, and
            ' that reads _keyValues and keyCodes. Both must therefore be ready above.
            ComboInputs.SelectedIndex = 0

            LblSelectButton.Text = Form1.lenguageDictionary("lblSelectButton")
            CheckActive.Text = Form1.lenguageDictionary("checkActivate")
            Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
            Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
            Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the passed device if it is already open before wrapping it; startRefreshingDevice
    ''' reopens it. A Nothing device is still wrapped, and the later IsNothing(_myDev._myDev) checks
    ''' catch that case.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)
        If IsNothing(objectWatched) = False Then
            If objectWatched.IsOpen Then
                objectWatched.CloseDevice()
            End If
        End If

        _myDev = New USBMiniKeySL(objectWatched)

        Visible = True

    End Sub

    ''' <summary>
    ''' Sends one query and blocks until an accepted reply arrives or 100 write-read rounds pass,
    ''' then reports failure in a message box. It runs on the caller's thread, so from a button
    ''' click the UI waits through up to 100 read timeouts.
    ''' </summary>
    Public Sub GetConfigurationData(cmd As TelleLorCMD)
        Dim tries As Integer

        Dim report As HidLibrary.HidReport = New HidLibrary.HidReport(ENDPOINT_DATA_SIZE)
        ' Reset so that a reply to an earlier query can't end this loop at once.
        done = False

        While tries < 100
            If done = True Then
                Exit While
            End If
            report.ReportId = 0
            ' Byte 0 holds the command and byte 31 its complement as a check. For a command value
            ' of 5, the last byte is 250 (5 Xor 255).
            report.Data(0) = cmd
            report.Data(ENDPOINT_DATA_SIZE - 1) = cmd Xor &HFF
            _myDev._myDev.WriteReport(report)
            ' Waits up to the timeout of 100 for a reply. The reply object replaces report, so the
            ' next round rewrites ReportId and bytes 0 and 31 of that object before sending it
            ' again.
            report = _myDev._myDev.ReadReport(100)
            ' done is set only when the reply carries one of the configuration commands accepted
            ' in RefreshViewDeviceData.
            ReceivedData(report)
            tries += 1
        End While

        If Not done Then
            MsgBox("Error reading device information")
        End If


    End Sub

    Public Sub ReceivedData(Hr As HidLibrary.HidReport)
        ' Forwards only successful reads; timeouts and failed reads are dropped, leaving done
        ' unchanged.
        If Hr.ReadStatus = HidLibrary.HidDeviceData.ReadStatus.Success Then
            RefreshViewDeviceData(Hr.Data)
        End If
    End Sub

    ''' <summary>
    ''' Handles one raw reply: it moves to the UI thread, ignores blank data and dispatches on the
    ''' command byte. Altered-params replies update the change-tracking state, while configuration
    ''' replies set done and are decoded into _keyValues.
    ''' </summary>
    Public Sub RefreshViewDeviceData(ByVal data() As Byte)
        ' Skipped during disposal so that late replies don't touch dismantled controls.
        If Me.Disposing Or Me.IsDisposed Then Return
        Try
            ' From a non-UI thread it re-enters itself through Invoke and returns, so everything
            ' below runs on the UI thread. If Invoke throws, the reply is dropped.
            If Me.InvokeRequired Then
                Dim DelegateRvd As New SetViewDeviceData(AddressOf RefreshViewDeviceData)
                Invoke(DelegateRvd, New Object() {data})
                Return
            End If
        Catch ex As Exception
            Return
        End Try

        Dim deviceData As TelleLorDeserializeData

        ' An all-zero buffer carries no command and is skipped.
        If ArrayZeroed(data) = True Then Exit Sub

        ' The top bit of byte 0 is masked off before matching, so a reply byte of 133 (&H85) is
        ' treated as command 5.
        Select Case data(0) And 127
            Case TelleLorCMD.CMD_GET_ALTERED_PARAMS
                ' Diffs against the previous reply, then stores this one for the next comparison.
                ' The Copy needs data to hold at least 32 bytes. This branch returns before done
                ' is set, so such a reply never ends a GetConfigurationData wait.
                searchDeviceChanges(lastDeviceData, data, _firstDeviceData)
                Array.Copy(data, lastDeviceData, lastDeviceData.Count)
                _firstDeviceData = False
                Exit Sub
            ' The empty Case branches do not exit: VB leaves the Select after an empty branch, so
            ' all these commands continue to done = True. Only Case Else returns.
            Case TelleLorCMD.CMD_GET_CONFIG1
            Case TelleLorCMD.CMD_GET_CONFIG2
            Case TelleLorCMD.CMD_GET_KEYCODES1
            Case TelleLorCMD.CMD_GET_SHIFT_KEYCODES1
            Case TelleLorCMD.CMD_GET_JOY_AXIS
            Case TelleLorCMD.CMD_GET_MOUSE_DIRECTIONS
            Case Else
                Exit Sub
        End Select

        done = True

        deviceData = telleLor4PDeserializer.deserialize(data)
        ' The debounce value comes only from a CONFIG2 reply. It is stored so that Button1 writes
        ' it back, and it stays 0 until such a reply arrives.
        If ((data(0) And 127) = TelleLorCMD.CMD_GET_CONFIG2) Then
            debauncingValue = deviceData.debaucingValue
        End If
        ' refreshData copies only the sections the decoded data marks as valid.
        refreshData(deviceData)
    End Sub

    ''' <summary>
    ''' Decodes both replies. The first one after startRefreshingDevice repaints through
    ''' refreshData; later ones go to refreshSilentData. Autofire timings are then taken straight
    ''' from raw bytes 10 to 12 whenever those bytes differ.
    ''' </summary>
    Private Sub searchDeviceChanges(oldDeviceData() As Byte, newDeviceData() As Byte, firstSetting As Boolean)
        Dim oldDeserData, newDeserData As TelleLorDeserializeData

        oldDeserData = telleLor4PDeserializer.deserialize(oldDeviceData)
        newDeserData = telleLor4PDeserializer.deserialize(newDeviceData)

        If firstSetting = True Then
            refreshData(newDeserData)
        Else
            refreshSilentData(oldDeserData, newDeserData)
        End If

        If oldDeviceData(12) <> newDeviceData(12) Then
            ' Byte 12 feeds makeDuration directly, so it ranges 0 to 255.
            makeDuration = newDeviceData(12)
        End If

        ' Bytes 10 and 11 form a little-endian 16-bit value: byte 10 = 44 and byte 11 = 1 give 1 *
        ' 256 + 44 = 300. A change in either byte reloads both.
        If (oldDeviceData(10) <> newDeviceData(10)) Or (oldDeviceData(11) <> newDeviceData(11)) Then
            pauseDuration = newDeviceData(10 + 1)
            pauseDuration *= 256
            pauseDuration += newDeviceData(10)
        End If

    End Sub

    ''' <summary>
    ''' Reads three sections in turn, each blocking until its reply arrives or 100 tries pass.
    ''' CONFIG2 comes first and supplies the active flags, the shift key and the debounce value.
    ''' CONFIG1 is not requested here.
    ''' </summary>
    Public Sub getDeviceConfig()

        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)

    End Sub

    ''' <summary>
    ''' _myDev is dereferenced without a check, so initialize must have run first. The configuration
    ''' is loaded before _firstDeviceData is set, so the next altered-params reply repaints the full
    ''' view rather than being diffed.
    ''' </summary>
    Public Sub startRefreshingDevice(artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then Exit Sub

        If _myDev._myDev.IsOpen = False Then
            _myDev._myDev.OpenDevice()
        End If

        getDeviceConfig()
        _firstDeviceData = True
        showDeviceCurrentKeys()
    End Sub

    ''' <summary>
    ''' Releases the device and the media player, then disposes this control, so the control can't
    ''' be used afterwards. Any error while closing the player is ignored.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If IsNothing(_myDev._myDev) = False Then
            If _myDev._myDev.IsOpen Then
                _myDev._myDev.CloseDevice()
            End If
            _myDev._myDev.Dispose()
        End If

        Try
            _artWorkOptions.getWMP().close()
        Catch ex As Exception

        End Try

        Me.Dispose()
    End Sub

    Public Function getDevice() As HidLibrary.HidDevice
        ' Nothing if initialize was given Nothing.
        getDevice = _myDev._myDev
    End Function

    Public Sub showDeviceCurrentKeys()
        ' Does nothing before initialize. Otherwise it shows a localized error when the wrapper's
        ' readKeys reports failure.
        If IsNothing(_myDev) Then Exit Sub

        If _myDev.readKeys = False Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim deserializeData As TelleLorDeserializeData

        Try
            ' Requires an initialized, open device; otherwise the click does nothing.
            If IsNothing(_myDev) Then Exit Sub
            If _myDev._myDev.IsOpen = False Then Exit Sub

            deserializeData = New TelleLorDeserializeData
            ' ReDim bounds are inclusive, so (3) gives four entries and (3, 15) a 4 by 16 table.
            ' Only row 0 is filled below; the rest keep default values.
            ReDim deserializeData.autoFireEnabled(3)
            ReDim deserializeData.POVState(3)
            ReDim deserializeData.buttonLogic(3, 15)
            ReDim deserializeData.buttonAutoFireEnabled(3, 15)
            ReDim deserializeData.buttonState(3, 10)
            ReDim deserializeData.buttonJoysActivated(3, 15)
            ReDim deserializeData.buttonKeybActivated(3, 15)
            ReDim deserializeData.keycodes(3, 15)

            ' Only inputs 0 to 12 are saved, into row 0; entries 13 to 29 of _keyValues are not
            ' written.
            For i As Integer = 0 To 12
                deserializeData.buttonKeybActivated(0, i) = keyValues()(i).active
                deserializeData.keycodes(0, i) = keyValues()(i)
            Next

            ' &HFF is sent as is when no input is the shift key.
            deserializeData.shiftKey = shiftKey
            deserializeData.autofirePauseDuration = pauseDuration
            deserializeData.autofireMakeDuration = makeDuration
            deserializeData.debaucingValue = debauncingValue

            ' A False return shows a plain message, while an exception shows the localized one
            ' instead.
            If writeDeviceConfig(deserializeData) = False Then
                MsgBox("Cant save config")
            End If
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Sends four packets in fixed order (CONFIG1, CONFIG2, KEYCODES1, SHIFT_KEYCODES1) and stops
    ''' at the first refused write, returning False. Packets already sent are not undone, so the
    ''' device may hold a mix of new and old sections. An exception also gives False.
    ''' </summary>
    Private Function writeDeviceConfig(deviceDesesializedData As TelleLorDeserializeData) As Boolean
        Dim sendData() As Byte
        Dim success As Boolean

        success = False
        Try
            sendData = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)
            success = _myDev._myDev.Write(sendData)
            If success = False Then Return success

            sendData = telleLor4PSerializer.serializeConfig2(deviceDesesializedData)
            success = _myDev._myDev.Write(sendData)
            If success = False Then Return success

            sendData = telleLor4PSerializer.serializeKeyCodes1(deviceDesesializedData)
            success = _myDev._myDev.Write(sendData)
            If success = False Then Return success

            sendData = telleLor4PSerializer.serializeShiftKeyCodes1(deviceDesesializedData)
            success = _myDev._myDev.Write(sendData)
            If success = False Then Return success

        Catch ex As Exception
            Return False
        End Try

        Return success
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim sendData() As Byte
        Dim boton As MsgBoxResult

        ' Resets only after confirmation. Four fixed default packets are written in the same order
        ' as writeDeviceConfig, and each Write result is ignored.
        boton = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        If boton = MsgBoxResult.Cancel Then Exit Sub

        If IsNothing(_myDev._myDev) Then Exit Sub
        If _myDev._myDev.IsOpen = False Then Exit Sub

        ReDim sendData(ENDPOINT_DATA_SIZE)

        sendData = SerializeDefautData()
        _myDev._myDev.Write(sendData)

        sendData = SerializeDefautData2()
        _myDev._myDev.Write(sendData)

        sendData = SerializeDefaultKeyCodes1()
        _myDev._myDev.Write(sendData)

        sendData = SerializeDefaultShiftKeyCodes1()
        _myDev._myDev.Write(sendData)

        ' Gives the device 200 ms after the writes before the configuration is read back, so the
        ' view shows what the device now holds.
        Threading.Thread.Sleep(200)

        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)

    End Sub

    ''' <summary>
    ''' Builds the default CONFIG1 packet of 33 bytes, indices 0 to 32. Index 0 stays 0, so the
    ''' command sits at index 1 and its complement at index 32. That is one position later than in
    ''' the 32-byte report Data used by GetConfigurationData. The payload bytes are fixed defaults,
    ''' and unset bytes stay 0.
    ''' </summary>
    Public Function SerializeDefautData() As Byte()
        Dim returnData(ENDPOINT_DATA_SIZE) As Byte

        returnData(1) = TelleLorCMD.CMD_SET_CONFIG1
        returnData(ENDPOINT_DATA_SIZE) = returnData(1) Xor &HFF
        returnData(2) = 32
        returnData(3) = 255
        returnData(4) = 255
        returnData(5) = 255
        returnData(6) = 255
        returnData(7) = 255
        returnData(8) = 255
        returnData(9) = 255
        returnData(10) = 255
        returnData(11) = Asc("1")
        returnData(12) = 0
        returnData(13) = 17
        Return returnData
    End Function

    ''' <summary>
    ''' Default CONFIG2 packet in the same 33-byte layout: indices 2 to 19 are fixed defaults and 20
    ''' to 31 stay 0.
    ''' </summary>
    Public Function SerializeDefautData2() As Byte()
        Dim returnData(ENDPOINT_DATA_SIZE) As Byte
        returnData(1) = TelleLorCMD.CMD_SET_CONFIG2
        returnData(ENDPOINT_DATA_SIZE) = returnData(1) Xor &HFF
        returnData(2) = &HFF
        returnData(3) = &HFF
        returnData(4) = &HFF
        returnData(5) = &HFF
        returnData(6) = &HFF
        returnData(7) = &HFF
        returnData(8) = &HFF
        returnData(9) = &HFF
        returnData(10) = &HFF
        returnData(11) = &HFF
        returnData(12) = &HFF
        returnData(13) = &HFF
        returnData(14) = &HFF
        returnData(15) = &HFF
        returnData(16) = &HFF
        returnData(17) = &HFF
        returnData(18) = 7
        returnData(19) = &HFF
        Return returnData
    End Function

    ''' <summary>
    ''' Default key-code packet in the same layout: indices 2 to 27 hold fixed default bytes and 28
    ''' to 31 stay 0.
    ''' </summary>
    Private Function SerializeDefaultKeyCodes1() As Byte()
        Dim returnData(ENDPOINT_DATA_SIZE) As Byte
        returnData(1) = TelleLorCMD.CMD_SET_KEYCODES1
        returnData(ENDPOINT_DATA_SIZE) = returnData(1) Xor &HFF
        returnData(2) = &H0
        returnData(3) = &H52
        returnData(4) = &H0
        returnData(5) = &H4F
        returnData(6) = &H0
        returnData(7) = &H51
        returnData(8) = &H0
        returnData(9) = &H50
        returnData(10) = &H1
        returnData(11) = &H0
        returnData(12) = &H4
        returnData(13) = &H0
        returnData(14) = &H0
        returnData(15) = &H2C
        returnData(16) = &H2
        returnData(17) = &H0
        returnData(18) = &H0
        returnData(19) = &H1D
        returnData(20) = &H0
        returnData(21) = &H28
        returnData(22) = &H0
        returnData(23) = &H22
        returnData(24) = &H0
        returnData(25) = &H1E
        returnData(26) = &H0
        returnData(27) = &H29
        Return returnData
    End Function

    ''' <summary>
    ''' Default shift key-code packet: only the command and its check byte are set, so every payload
    ''' byte is 0.
    ''' </summary>
    Private Function SerializeDefaultShiftKeyCodes1() As Byte()
        Dim returnData(ENDPOINT_DATA_SIZE) As Byte
        returnData(1) = TelleLorCMD.CMD_SET_SHIFT_KEYCODES1
        returnData(ENDPOINT_DATA_SIZE) = returnData(1) Xor &HFF
        Return returnData
    End Function

    ''' <summary>
    ''' Re-reads the same three sections as getDeviceConfig. A timeout shows GetConfigurationData's
    ''' own message; only exceptions reach the localized error here.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
            GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
            GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub

    Public Function keyValues() As keyValue4()

        ' Arrays are reference types, so this hands out the live array. Changing its entries
        ' changes what Button1 saves.
        Return _keyValues

    End Function

    Public Property nameText As String
        Get
            Return LblName.Text
        End Get
        Set(value As String)
            LblName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides all key-editing controls together; the name label and the buttons are not
    ''' affected.
    ''' </summary>
    Public Sub KeyboardSettingsVisible(visible As Boolean)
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
    ''' Stores the active flag for the selected input. No selection (-1) is ignored, and On Error
    ''' Resume Next skips any failing assignment, such as an index beyond 29. setInputProperties
    ''' also fires this handler when it loads an input, writing back the value it just read.
    ''' </summary>
    Private Sub CheckActive_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckActive.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        _keyValues(ComboInputs.SelectedIndex).active = CheckActive.Checked
    End Sub

    ''' <summary>
    ''' Sets or clears the left-Ctrl bit in the shifted or unshifted modifier set, chosen by
    ''' CheckShiftMode. Or sets only this bit and And Not clears only it, so with a flag of 2 a
    ''' value of 3 becomes 1 while other flags survive. Changes made by setInputProperties write
    ''' back the bit just read, so loading an input doesn't alter it.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLC.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLC.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_CTRL_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_L
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_CTRL_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_CTRL_L
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CheckLC_CheckedChanged, for the left-Shift bit.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLS.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLS.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_SHIFT_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_L
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_SHIFT_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_SHIFT_L
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the left-Alt bit.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLA.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLA.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_ALT_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_L
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_ALT_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_ALT_L
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the left GUI bit.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLG.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLG.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_GUI_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_L
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_GUI_L
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_GUI_L
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the right-Ctrl bit.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRC.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRC.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_CTRL_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_R
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_CTRL_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_CTRL_R
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the right-Shift bit.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRS.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRS.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_SHIFT_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_R
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_SHIFT_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_SHIFT_R
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the right-Alt bit.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRA.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRA.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_ALT_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_R
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_ALT_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_ALT_R
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the right GUI bit.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRG.CheckedChanged
        Dim selectedIndex As Integer

        selectedIndex = ComboInputs.SelectedIndex
        If selectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRG.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorModifier.USB_PUZZLE_GUI_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_R
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And Not TelleLorModifier.USB_PUZZLE_GUI_R
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And Not TelleLorModifier.USB_PUZZLE_GUI_R
            End If
        End If
    End Sub


    ''' <summary>
    ''' Switching between unshifted and shifted editing reloads the combo and the checkboxes from
    ''' the other set of values for the same input.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckShiftMode.CheckedChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Only one input can be the shift key. Checking makes the selected input the shift key,
    ''' replacing any earlier one. Unchecking clears shiftKey only if this input holds it, so when
    ''' setInputProperties unchecks the box for another input, the shift key is left alone.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckShiftKey.CheckedChanged
        If CheckShiftKey.Checked = True Then
            shiftKey = ComboInputs.SelectedIndex
        Else
            If shiftKey = ComboInputs.SelectedIndex Then
                shiftKey = &HFF
            End If
        End If
    End Sub

   
    ''' <summary>
    ''' Copies each decoded section only when it is flagged valid, so one reply updates its own part
    ''' and leaves the rest: a KEYCODES1 reply changes unshifted codes but not shifted ones. It ends
    ''' by reloading the controls for the selected input.
    ''' </summary>
    Public Sub refreshData(ByRef newDeserData As TelleLorDeserializeData)
        Dim inputIndex As Integer

        If newDeserData.config2Valid = True Then
            inputIndex = 0
            ' Active flags for two players of 13 buttons are laid out back to back: player index
            ' 1, button 4 lands at 13 + 4 = 17. The shift key is taken from the same section.
            For ply As Integer = 0 To 1
                For button As Integer = 0 To 12
                    _keyValues(inputIndex).active = newDeserData.buttonKeybActivated(ply, button)
                    inputIndex += 1
                Next
            Next

            shiftKey = newDeserData.shiftKey
        End If

        If newDeserData.keycodes1Valid = True Then
            inputIndex = 0

            ' Key codes come only from row 0 and go into inputs 0 to 12.
            For i As Integer = 0 To 12
                _keyValues(inputIndex).keyCode = newDeserData.keycodes(0, i).keyCode
                _keyValues(inputIndex).modifierMode = newDeserData.keycodes(0, i).modifierMode
                inputIndex += 1
            Next
        End If

        If newDeserData.shiftKeycodes1Valid = True Then
            inputIndex = 0

            'changing the shift values
            For i As Integer = 0 To 12
                ' Shifted codes fill separate fields, so they coexist with the unshifted ones
                ' loaded above.
                _keyValues(inputIndex).shiftKeyCode = newDeserData.keycodes(0, i).shiftKeyCode
                _keyValues(inputIndex).modifierShiftMode = newDeserData.keycodes(0, i).modifierShiftMode
                inputIndex += 1
            Next
        End If

        ' Updating the controls fires their change handlers, which write the same values back.
        setInputProperties(ComboInputs.SelectedIndex)


    End Sub

    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)
        'empty Sub. This routine is not interesting for this view.
        'come from the Refresh device data and ist called just to rescue important values

    End Sub

    ''' <summary>
    ''' Tries every code from 0 to 255 and keeps those with a key name, in ascending order.
    ''' populateComboBox relies on that order to keep ComboKeys aligned with keyCodes.
    ''' </summary>
    Private Sub getKeyCodes()
        'gets all the keycodes to show in combobox

        Dim nvc As New keyValue4
        For i As Integer = 0 To 255
            nvc = New keyValue4
            nvc.modifierMode = 0
            nvc.keyCode = i
            If nvc.keyString <> Nothing Then
                keyCodes.Add(nvc)
            End If
        Next
    End Sub

    Private Sub populateComboBox(ByRef comboBox As System.Windows.Forms.ComboBox)
        ' Adds names in keyCodes order, so item i in the combo corresponds to keyCodes(i).
        For Each nvc As keyValue4 In keyCodes
            comboBox.Items.Add(nvc.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Shows the stored settings for one input, from the shifted or unshifted set chosen by
    ''' CheckShiftMode. Callers pass ComboInputs.SelectedIndex, which the key-code lookups read
    ''' directly. -1 means no selection and leaves the controls as they are.
    ''' </summary>
    Private Sub setInputProperties(aInpIndex As Integer)
        Dim myModifierValue As Byte = 0

        If aInpIndex < 0 Then Exit Sub

        If CheckShiftMode.Checked = True Then
            myModifierValue = _keyValues(aInpIndex).modifierShiftMode
            'setting the shift values
            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(ComboInputs.SelectedIndex).shiftKeyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        Else
            myModifierValue = _keyValues(aInpIndex).modifierMode

            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(ComboInputs.SelectedIndex).keyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next

        End If

        ' Each assignment below may fire a CheckedChanged handler, which writes the value just
        ' read back into the same field.
        CheckActive.Checked = _keyValues(aInpIndex).active

        If (myModifierValue And TelleLorModifier.USB_PUZZLE_CTRL_L) <> 0 Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_SHIFT_L) <> 0 Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_ALT_L) <> 0 Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_GUI_L) <> 0 Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_CTRL_R) <> 0 Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_SHIFT_R) <> 0 Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_ALT_R) <> 0 Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If (myModifierValue And TelleLorModifier.USB_PUZZLE_GUI_R) <> 0 Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If

        ' shiftKey is a Byte, so &HFF (255) never equals an index from 0 to 29 and leaves the box
        ' unchecked.
        If aInpIndex = shiftKey Then
            CheckShiftKey.Checked = True
        Else
            CheckShiftKey.Checked = False
        End If

    End Sub

    Private Sub ComboInputs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboInputs.SelectedIndexChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Stores the chosen key's code for the selected input, in the field that matches
    ''' CheckShiftMode. It relies on ComboKeys items lining up with keyCodes.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim iSel As Integer

        iSel = ComboInputs.SelectedIndex

        If iSel < 0 Then Exit Sub

        If CheckShiftMode.Checked Then
            _keyValues(iSel).shiftKeyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(iSel).keyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        End If

    End Sub

    ''' <summary>
    ''' True when every byte is 0, and also for an empty array, since the loop then never runs.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data() As Byte) As Boolean
        For Each Item As Byte In data
            If Item <> 0 Then Return False
        Next
        Return True
    End Function


End Class
