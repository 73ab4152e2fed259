' Lets the user view and edit the key assignments of a HID keypad that runs as single buttons or
' as a 4x4 or 4x3 key matrix. Configuration is read in six blocks. GetConfigurationData sends a
' 32-byte request and polls for a reply, and ReceivedData and RefreshViewDeviceData decode that
' reply into _keyValues and the mode, shift key, debounce and autofire fields. Clicking a key
' button calls setInputProperties, which loads that key into the combo box and modifier check
' boxes; their change handlers write edits back into _keyValues. Saving rebuilds a
' TelleLorDeserializeData from that state and writeDeviceConfig sends six blocks back; initialize
' must run before startRefreshingDevice.
Imports HidLibrary


Public Class USBMiniKeyv4MatrixView

    '*************************************************************************************************************************
#Region "    Class variables, constatns"

    ''' <summary>
    ''' Size in bytes of each request and reply buffer. Reply arrays here are indexed 0 to 31, while
    ''' the hand-built write buffers in the Serialize methods hold 33 bytes so that index 32 can
    ''' carry the check byte.
    ''' </summary>
    Const ENDPOINT_DATA_SIZE = &H20

    'user control reference to the View This control shows
    Protected Friend _myDev As USBMiniKeyv4Matrix

    ''' <summary>
    ''' Holds the entries built by getKeyCodes in ascending key code order. ComboKeys lists their
    ''' keyString values in the same order, so a combo index is also an index into this list.
    ''' </summary>
    Private keyCodes As New ArrayList


    ''' <summary>
    ''' Editable state of 48 keys. refreshData fills indexes 0 to 29 from the device, and the button
    ''' click handlers select indexes 0 to 20.
    ''' </summary>
    Protected Friend _keyValues(47) As keyValue4


    ''' <summary>
    ''' Index of the key acting as shift key, or &amp;HFF when none is assigned.
    ''' </summary>
    Protected Friend shiftKey As Byte = &HFF

    ''' <summary>
    ''' When True, the next CONFIG reply is applied with a full refreshData instead of
    ''' refreshSilentData; it is cleared after that reply.
    ''' </summary>
    Private _firstDeviceData As Boolean

    ''' <summary>
    ''' Media options passed to startRefreshingDevice; here they are only used to close their player
    ''' on stop.
    ''' </summary>
    Private _artWorkOptions As MediaOptions

    'last received data from the device
    Dim lastDeviceData(ENDPOINT_DATA_SIZE - 1) As Byte

    Dim restoreData(ENDPOINT_DATA_SIZE - 1) As Byte


    ''' <summary>
    ''' Autofire pause, rebuilt as a 16-bit value from CONFIG reply bytes 10 (low) and 11 (high) and
    ''' sent back unchanged on save.
    ''' </summary>
    Dim pauseDuration As Integer = 0
    ''' <summary>
    ''' Autofire make length, taken from CONFIG reply byte 12 and sent back unchanged on save.
    ''' </summary>
    Dim makeDuration As Integer = 0

    ''' <summary>
    ''' Debounce setting from the last CONFIG2 reply, passed back unchanged on save.
    ''' </summary>
    Dim debauncingValue As Integer = 0

    'Flag that shows that we've got the response for a Command sent to the device
    Dim done As Boolean = False

    ''' <summary>
    ''' Index into _keyValues of the key now shown in the editor; the check box and combo handlers
    ''' write into this entry.
    ''' </summary>
    Dim currentButton As Byte = 0

    ''' <summary>
    ''' Signature used to marshal RefreshViewDeviceData onto the UI thread through Invoke.
    ''' </summary>
    Delegate Sub SetViewDeviceData(ByVal data As Byte())

#End Region
    '*************************************************************************************************************************
#Region "Init & helper funcitons"

    ''' <summary>
    ''' Creates all 48 key entries before anything reads them, builds the key list and combo items,
    ''' then applies translated captions. Any exception is swallowed, so a failure part way through
    ''' leaves the remaining steps undone.
    ''' </summary>
    Private Sub MiniKeyView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim i As Integer
            For i = 0 To _keyValues.Count - 1
                _keyValues(i) = New keyValue4
            Next
            ' getKeyCodes must run before populateComboBox, which only copies the list it builds.
            getKeyCodes()
            populateComboBox(ComboKeys)
            ' Starting on key 0 means edits made before any button click go to the first entry.
            currentButton = 0

            ' Translations
            Me.LblSelectButton.Text = Form1.lenguageDictionary.Item("lblSelectButton")
            Me.CheckActive.Text = Form1.lenguageDictionary.Item("checkActivate")

            Me.Button1.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniKeySaveActualValues"))
            Me.Button2.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniKeyResetFactoryValues"))
            Me.Button3.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniKeyRefresh"))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes the passed device if it is open and wraps it in a new USBMiniKeyv4Matrix;
    ''' startRefreshingDevice reopens it later. The control is made visible even when the device is
    ''' Nothing.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)
        If Not IsNothing(objectWatched) AndAlso objectWatched.IsOpen Then
            objectWatched.CloseDevice()
        End If
        _myDev = New USBMiniKeyv4Matrix(objectWatched)
        Visible = True
    End Sub


    ''' <summary>
    ''' Sends one request and waits for a reply, retrying up to 100 times. Each round writes the
    ''' command and then reads with a 100 ms timeout, so a silent device blocks the caller for 100
    ''' reads before the error box appears. The loop ends at the start of the round after
    ''' RefreshViewDeviceData set done; any recognised reply sets it, not only a reply to the
    ''' command requested.
    ''' </summary>
    Public Sub GetConfigurationData(ByVal cmd As TelleLorCMD)
        Dim x As Integer
        Dim rd As HidReport = New HidReport(ENDPOINT_DATA_SIZE)
        done = False
        For x = 0 To 99
            If done <> False Then Exit For

            ' Byte 0 carries the command and byte 31 its bitwise complement as a check, e.g. a
            ' command of 3 gives 252.
            rd.ReportId = 0
            rd.Data(0) = cmd
            rd.Data(31) = cmd Xor &HFF

            _myDev._myDev.WriteReport(rd)

            rd = _myDev._myDev.ReadReport(100)
            ' The reply is handled synchronously before the next round checks done. A timed-out or
            ' failed read has a non-Success status and is dropped in ReceivedData, so it never
            ' sets done.
            ReceivedData(rd)
        Next x

        ' done stays False only when no round got a reply, even one received in the last round.
        If Not done Then
            MsgBox("Error reading device information")
        End If

    End Sub

    '***********************************************************************
    'Device data receive handling functions

    Public Sub ReceivedData(ByVal Hr As HidLibrary.HidReport)
        If Hr.ReadStatus = HidDeviceData.ReadStatus.Success Then
            RefreshViewDeviceData(Hr.Data)
        End If
    End Sub


    Public Sub RefreshViewDeviceData(ByVal data As Byte())
        ' Checked before Invoke, because Invoke cannot be used on a disposed control.
        If Me.Disposing Or Me.IsDisposed Then
            Return
        End If

        Dim svdd As SetViewDeviceData

        Try
            ' Replies can arrive on a non-UI thread. Invoke calls this method again on the UI
            ' thread and waits for it to finish, so the second pass skips this branch. An Invoke
            ' exception just drops the reply.
            If Me.InvokeRequired Then
                svdd = New SetViewDeviceData(AddressOf RefreshViewDeviceData)
                Me.Invoke(svdd, New Object() {data})
                Return
            End If

        Catch ex As Exception
            Return
        End Try

        ' Blank reports are ignored here before any command is decoded.
        If ArrayZeroed(data) Then
            Return
        End If

        Dim deserData As TelleLorDeserializeData

        ' The top bit of byte 0 is masked off, so a reply whose first byte is the command with bit
        ' 7 set (e.g. &H81 for command 1) still matches. Any other command returns without setting
        ' done.
        Select Case (data(0) And &H7F)
            Case TelleLorCMD.CMD_GET_CONFIG
                done = True
                ' The mode is bits 5 and 6 of byte 1, e.g. &H40 shifted right by 5 gives 2, And 3
                ' gives 2. Setting ComboBoxMode also fires its handler, which redraws the button
                ' layout.
                _myDev._mode = (data(1) >> 5) And 3
                ComboBoxMode.SelectedIndex = _myDev._mode

                'save last received data
                searchDeviceChanges(lastDeviceData, data, _firstDeviceData)
                ' The diff above has to run before this copy, since it needs the previous reply as
                ' its old data; lastDeviceData starts all zero.
                Array.Copy(data, lastDeviceData, lastDeviceData.Count)
                ' From now on, CONFIG replies go through refreshSilentData instead of the full
                ' refresh.
                _firstDeviceData = False

            Case TelleLorCMD.CMD_GET_CONFIG2, TelleLorCMD.CMD_GET_KEYCODES1, TelleLorCMD.CMD_GET_KEYCODES2, TelleLorCMD.CMD_GET_SHIFT_KEYCODES1, TelleLorCMD.CMD_GET_SHIFT_KEYCODES2
                done = True
                ' All five block types are decoded by the same deserializer; refreshData then
                ' applies only the parts whose valid flags are set in the decoded result.
                deserData = telleLor4PDeserializer.deserialize(data)

                ' Only CONFIG2 carries the debounce value, so other blocks leave debauncingValue
                ' as it was.
                If (data(0) And &H7F) = TelleLorCMD.CMD_GET_CONFIG2 Then
                    debauncingValue = deserData.debaucingValue
                End If

                refreshData(deserData)
            Case Else
                Return

        End Select
    End Sub

    ''' <summary>
    ''' Compares the previous CONFIG reply with the new one. On the first setting the whole new
    ''' decode is applied; otherwise both decodes go to refreshSilentData. Autofire fields are
    ''' rewritten only when their bytes differ from the previous reply. Both fields and
    ''' lastDeviceData start at zero and change together, so the fields always end equal to the
    ''' newest reply's values.
    ''' </summary>
    Private Sub searchDeviceChanges(ByVal oldDeviceData() As Byte, ByVal newDeviceData() As Byte, firstSetting As Boolean)

        Dim deserOldData As TelleLorDeserializeData
        Dim deserData As TelleLorDeserializeData

        deserOldData = telleLor4PDeserializer.deserialize(oldDeviceData)

        deserData = telleLor4PDeserializer.deserialize(newDeviceData)

        If firstSetting Then
            refreshData(deserData)
        Else
            refreshSilentData(deserOldData, deserData)
        End If

        'Autofire settings
        'update Autofire length if it changed
        If oldDeviceData(12) <> newDeviceData(12) Then
            makeDuration = newDeviceData(12)
        End If

        ' Bytes 10 and 11 form a little-endian 16-bit value, e.g. byte 10 = &H34 and byte 11 =
        ' &H12 give &H12 * &H100 + &H34 = 4660.
        If oldDeviceData(10) <> newDeviceData(10) Or oldDeviceData(11) <> newDeviceData(11) Then
            pauseDuration = newDeviceData(11)
            pauseDuration = pauseDuration * &H100
            pauseDuration = pauseDuration + newDeviceData(10)
        End If
        'End autofire settings


    End Sub

    ''' <summary>
    ''' Reads the six configuration blocks in a fixed order, each waiting for its own reply before
    ''' the next request starts. The factory reset and refresh buttons repeat the same sequence.
    ''' </summary>
    Public Sub getDeviceConfig()

        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG)
        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES2)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES2)


    End Sub

    ''' <summary>
    ''' Opens the device if needed and reads the full configuration, then asks the wrapper to read
    ''' the keys; a translated error is shown if that read fails. When the wrapper holds no device,
    ''' the method only stores the options.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions


        If IsNothing(_myDev._myDev) Then Return


        If Not _myDev._myDev.IsOpen Then
            _myDev._myDev.OpenDevice()
        End If

        getDeviceConfig()

        ' Raised only after the initial reads, so the next CONFIG reply, e.g. from the refresh
        ' button, takes the full refreshData path.
        _firstDeviceData = True

        showDeviceCurrentKeys()
    End Sub


    ''' <summary>
    ''' Closes and disposes the HID device, then tries to close the media player, ignoring errors
    ''' such as when no options were stored. Finally it disposes this control, so no member should
    ''' be used afterwards.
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

        Dispose()
    End Sub

    ''' <summary>
    ''' Returns the inner HidLibrary device of the wrapper.
    ''' </summary>
    Function getDevice() As HidLibrary.HidDevice
        Return _myDev._myDev
    End Function

    Public Sub showDeviceCurrentKeys()
        ' Returns quietly when initialize has not run.
        If IsNothing(_myDev) Then
            Return
        End If
        If _myDev.readKeys = False Then
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")),
                   MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                   String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle")))
        End If
    End Sub

    '*************************************************************************************************************************
#End Region

    ''' <summary>
    ''' Builds a complete configuration from the editor state and writes it to the device. Arrays
    ''' are sized for four rows of 16 entries, but only row 0 (keys 0 to 14) and the first seven
    ''' slots of row 1 (keys 15 to 21) are filled from _keyValues. The mode comes from ComboBoxMode;
    ''' the shift key, autofire and debounce values are the ones last read or edited. Both a False
    ''' result and any exception show an error message.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim deserData As TelleLorDeserializeData

        Try
            ' Without an open device, the click does nothing.
            If IsNothing(_myDev) Then Exit Sub

            If _myDev._myDev.IsOpen = False Then Exit Sub

            With deserData

                'init arrays
                ReDim .autoFireEnabled(3)
                ReDim .POVState(3)
                ReDim .buttonLogic(3, 15)
                ReDim .buttonAutoFireEnabled(3, 15)
                ReDim .buttonState(3, 10)
                ReDim .buttonJoysActivated(3, 15)
                ReDim .buttonKeybActivated(3, 15)
                ReDim .keycodes(3, 15)

                'configure keys
                For i = 0 To 14
                    ' keyValues() returns the live _keyValues array, so these rows take the
                    ' entries exactly as edited.
                    .buttonKeybActivated(0, i) = keyValues(i).active
                    .keycodes(0, i) = keyValues(i)
                Next
                For i = 0 To 6
                    .buttonKeybActivated(1, i) = keyValues(15 + i).active
                    .keycodes(1, i) = keyValues(15 + i)
                Next
                .mode = ComboBoxMode.SelectedIndex
                .shiftKey = shiftKey

                .autofirePauseDuration = pauseDuration
                .autofireMakeDuration = makeDuration

                .debaucingValue = debauncingValue

            End With

            'save conf to device
            If Not writeDeviceConfig(deserData) Then


                MsgBox("Cant save config")
            End If


        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantSaveKeysText")),
                       MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                      String.Format(Form1.lenguageDictionary.Item("cantSaveKeysTitle")))
        End Try
    End Sub


    ''' <summary>
    ''' Serialises and writes the six blocks in the same order they are read, stopping at the first
    ''' write that reports failure. It returns True only when all six succeed, and False on any
    ''' exception.
    ''' </summary>
    Private Function writeDeviceConfig(ByVal deviceDesesializedData As TelleLorDeserializeData) As Boolean
        Dim isOk As Boolean = False
        Dim data() As Byte
        Try
            ' The first block gets the mode ORed into bits 5 and 6 of byte 2, e.g. mode 2 adds
            ' &H40. In a received reply the same bits sit in byte 1.
            data = telleLor4PSerializer.serializeConfig1(deviceDesesializedData)
            'set mode bits
            data(2) = data(2) Or (deviceDesesializedData.mode << 5)

            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk

            data = telleLor4PSerializer.serializeConfig2(deviceDesesializedData)
            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk

            data = telleLor4PSerializer.serializeKeyCodes1(deviceDesesializedData)
            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk

            data = telleLor4PSerializer.serializeKeyCodes2(deviceDesesializedData)
            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk

            data = telleLor4PSerializer.serializeShiftKeyCodes1(deviceDesesializedData)
            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk

            data = telleLor4PSerializer.serializeShiftKeyCodes2(deviceDesesializedData)
            isOk = _myDev._myDev.Write(data)
            If Not isOk Then Return isOk


        Catch ex As Exception
            Return False
        End Try

        Return isOk
    End Function

    ''' <summary>
    ''' After confirmation, writes four built-in default blocks without checking their results. It
    ''' then reads all six blocks back, so the view shows what the device now holds.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim userChoice As MsgBoxResult


        'ask user to be sure
        userChoice = MsgBox(String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureText")),
                            MsgBoxStyle.Exclamation Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel,
                            String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureTitle")))

        ' The dialog offers only OK and Cancel, so anything but Cancel continues.
        If userChoice = MsgBoxResult.Cancel Then Return

        If IsNothing(_myDev._myDev) Then Exit Sub

        If _myDev._myDev.IsOpen = False Then Exit Sub

        'Now restore factory config
        Dim data() As Byte
        data = New Byte(32) {}

        data = SerializeDefautData()

        _myDev._myDev.Write(data)

        data = SerializeDefautData2()
        _myDev._myDev.Write(data)

        data = SerializeDefaultKeyCodes1()
        _myDev._myDev.Write(data)

        data = SerializeDefaultShiftKeyCodes1()
        _myDev._myDev.Write(data)

        ' Read-back starts only after a 200 ms pause following the last write.
        Threading.Thread.Sleep(200)
        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG)
        GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES2)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES2)
    End Sub

    ''' <summary>
    ''' Builds the default first configuration block in a 33-byte buffer. Byte 0 is left zero, the
    ''' command is in byte 1 and its complement in byte 32, so each field sits one byte later than
    ''' in a received reply. Byte 2 therefore holds the mode bits that RefreshViewDeviceData reads
    ''' from byte 1.
    ''' </summary>
    Public Function SerializeDefautData() As Byte()
        Dim data(32) As Byte

        'convert to data to byte array
        data(1) = TelleLorCMD.CMD_SET_CONFIG
        data(ENDPOINT_DATA_SIZE) = data(1) Xor &HFF

        data(2) = &H20
        data(3) = &HFF
        data(4) = &HFF
        data(5) = &HFF
        data(6) = &HFF
        data(7) = &HFF
        data(8) = &HFF
        data(9) = &HFF
        data(10) = &HFF
        data(11) = &H31
        data(12) = &H0

        data(13) = &H11
        Return data
    End Function

    ''' <summary>
    ''' Default second configuration block, laid out like SerializeDefautData with the command in
    ''' byte 1 and its complement in byte 32.
    ''' </summary>
    Public Function SerializeDefautData2() As Byte()
        Dim data(32) As Byte
        data(1) = TelleLorCMD.CMD_SET_CONFIG2
        data(ENDPOINT_DATA_SIZE) = data(1) Xor &HFF

        data(2) = &HFF
        data(3) = &HFF
        data(4) = &HFF
        data(5) = &HFF
        data(6) = &HFF
        data(7) = &HFF
        data(8) = &HFF
        data(9) = &HFF
        data(10) = &HFF
        data(11) = &HFF
        data(12) = &HFF
        data(13) = &HFF
        data(14) = &HFF
        data(15) = &HFF
        data(16) = &HFF
        data(17) = &HFF

        data(18) = &H7
        data(19) = &HFF

        Return data
    End Function

    ''' <summary>
    ''' Default first key code block; the existing comments name the button each group of bytes
    ''' belongs to. Bytes after 27 stay zero, apart from the check byte.
    ''' </summary>
    Private Function SerializeDefaultKeyCodes1() As Byte()
        Dim data(32) As Byte

        data(1) = TelleLorCMD.CMD_SET_KEYCODES1
        data(ENDPOINT_DATA_SIZE) = data(1) Xor &HFF

        'left
        data(2) = &H0
        data(3) = &H52

        'right
        data(4) = &H0
        data(5) = &H4F

        'down
        data(6) = &H0
        data(7) = &H51

        'up
        data(8) = &H0
        data(9) = &H50


        '1
        data(10) = &H1
        data(11) = &H0
        data(12) = &H4
        '2
        data(13) = &H0
        data(14) = &H0
        data(15) = &H2C
        '3
        data(16) = &H2
        data(17) = &H0
        data(18) = &H0
        data(19) = &H1D

        '4
        data(20) = &H0
        data(21) = &H28

        '5
        data(22) = &H0
        data(23) = &H22

        '6
        data(24) = &H0
        data(25) = &H1E

        '7
        data(26) = &H0
        data(27) = &H29

        Return data
    End Function

    ''' <summary>
    ''' Default first shift key code block. Only the command and its check byte are set, and every
    ''' other byte is zero.
    ''' </summary>
    Private Function SerializeDefaultShiftKeyCodes1() As Byte()
        Dim data(32) As Byte
        data(1) = TelleLorCMD.CMD_SET_SHIFT_KEYCODES1
        data(ENDPOINT_DATA_SIZE) = data(1) Xor &HFF

        Return data
    End Function

    ''' <summary>
    ''' Re-reads all six blocks. An exception from any read shows the translated cannot-read message
    ''' and skips the remaining reads.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG)
            GetConfigurationData(TelleLorCMD.CMD_GET_CONFIG2)
            GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES1)
            GetConfigurationData(TelleLorCMD.CMD_GET_KEYCODES2)
            GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
            GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES2)
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")),
                   MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                   String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle")))
        End Try
    End Sub

    ''' <summary>
    ''' Returns the array itself, not a copy, so callers that change its entries change the editor
    ''' state.
    ''' </summary>
    Public Function keyValues() As keyValue4()
        Return _keyValues
    End Function


    '*************************************************************************************************************************
#Region "Utility functions used in serialization operations"

    ''' <summary>
    ''' Caption shown in LblName.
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
    ''' Shows or hides each control of the per-key editor together.
    ''' </summary>
    Public Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        LblSelectButton.Visible = visible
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
    ''' A checked box stores 1 and an unchecked one 0, because Boolean True converts to -1 in Visual
    ''' Basic and is negated. Errors are skipped through On Error Resume Next.
    ''' </summary>
    Private Sub CheckActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckActive.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next
        _keyValues(currentButton).active = -CheckActive.Checked
    End Sub

    ''' <summary>
    ''' Sets or clears bit &amp;H1 of the selected key's modifier byte. The shift modifier byte
    ''' changes when CheckShiftMode is checked, the normal one otherwise. The seven handlers below
    ''' follow the same pattern with bits &amp;H2 to &amp;H80.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLC.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckLC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or 1
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or 1
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not 1
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern with bit &amp;H2, e.g. a modifier of &amp;H01 becomes &amp;H03 when checked.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLS.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckLS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or 2
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or 2
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not 2
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H4; unchecking clears only that bit, e.g. &amp;H07 And Not 4 gives &amp;H03.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLA.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckLA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or 4
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or 4
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not 4
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not 4
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H8 of the active modifier byte.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLG.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckLG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or 8
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or 8
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not 8
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not 8
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H10 of the active modifier byte.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRC.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckRC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or &H10
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or &H10
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not &H10
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not &H10
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H20 of the active modifier byte.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRS.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckRS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or &H20
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or &H20
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not &H20
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not &H20
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H40 of the active modifier byte.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRA.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckRA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or &H40
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or &H40
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not &H40
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not &H40
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit &amp;H80 of the active modifier byte.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRG.CheckedChanged
        If currentButton < 0 Then Exit Sub

        On Error Resume Next

        If CheckRG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode Or &H80
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode Or &H80
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(currentButton).modifierShiftMode = _keyValues(currentButton).modifierShiftMode And Not &H80
            Else
                _keyValues(currentButton).modifierMode = _keyValues(currentButton).modifierMode And Not &H80
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the editor for the same key, so it shows the shift codes and shift modifiers or the
    ''' normal ones, matching the new state.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShiftMode.CheckedChanged
        Call setInputProperties(currentButton)
    End Sub

    ''' <summary>
    ''' Checking makes the current key the shift key, replacing any other. Unchecking clears the
    ''' role only when the current key holds it, so loading another key through setInputProperties
    ''' does not wipe the assignment.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShiftKey.CheckedChanged
        If CheckShiftKey.Checked Then
            shiftKey = currentButton
        ElseIf shiftKey = currentButton Then
            shiftKey = &HFF
        End If

    End Sub

    ''' <summary>
    ''' Copies the parts of a decoded reply whose valid flags are set into _keyValues, then redraws
    ''' the editor for the current key. Row 0 of the decoded arrays feeds keys 0 to 14 and row 1
    ''' feeds keys 15 to 29. The normal and shift code blocks are applied independently, so a reply
    ''' carrying one block leaves the others untouched.
    ''' </summary>
    Public Sub refreshData(ByRef newDeserData As TelleLorDeserializeData)
        Dim n As Integer

        If newDeserData.config2Valid Then
            ' n starts at 0 as a fresh Integer and counts 0 to 29 across both rows. The shift key
            ' index comes from the same block.
            For i = 0 To 1
                For j = 0 To 14
                    _keyValues(n).active = newDeserData.buttonKeybActivated(i, j)
                    n = n + 1
                Next
            Next

            shiftKey = newDeserData.shiftKey

        End If

        If newDeserData.keycodes1Valid Then
            ' n is reused as the loop index here, so its earlier value does not matter.
            For n = 0 To 14
                _keyValues(n).keyCode = newDeserData.keycodes(0, n).keyCode
                _keyValues(n).modifierMode = newDeserData.keycodes(0, n).modifierMode
            Next
        End If

        If newDeserData.shiftKeycodes1Valid Then
            For n = 0 To 14
                _keyValues(n).shiftKeyCode = newDeserData.keycodes(0, n).shiftKeyCode
                _keyValues(n).modifierShiftMode = newDeserData.keycodes(0, n).modifierShiftMode
            Next
        End If

        If newDeserData.keycodes2Valid Then
            For n = 0 To 14
                _keyValues(15 + n).keyCode = newDeserData.keycodes(1, n).keyCode
                _keyValues(15 + n).modifierMode = newDeserData.keycodes(1, n).modifierMode
            Next
        End If

        If newDeserData.shiftKeycodes2Valid Then
            For n = 0 To 14
                _keyValues(15 + n).shiftKeyCode = newDeserData.keycodes(1, n).shiftKeyCode
                _keyValues(15 + n).modifierShiftMode = newDeserData.keycodes(1, n).modifierShiftMode
            Next
        End If

        Call setInputProperties(currentButton)
    End Sub


    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)


    End Sub

    ''' <summary>
    ''' Tries every code from 0 to 255 and keeps those for which keyValue4 provides a keyString. The
    ''' list stays in ascending order and each kept code appears once.
    ''' </summary>
    Private Sub getKeyCodes()
        For i = 0 To &HFF
            Dim akeyValue As New keyValue4

            akeyValue.modifierMode = 0
            akeyValue.keyCode = i
            If Not akeyValue.keyString = Nothing Then
                keyCodes.Add(akeyValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the strings in keyCodes order, which keeps combo indexes aligned with keyCodes indexes.
    ''' </summary>
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        Dim akeyValue As keyValue4

        For Each akeyValue In keyCodes
            comboBox.Items.Add(akeyValue.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Makes aInpIndex the current key and loads its values into the editor. The combo and the
    ''' modifier set follow CheckShiftMode, and CheckShiftKey shows whether this key is the shift
    ''' key. currentButton is set first because changing the controls fires their handlers, which
    ''' write into that entry.
    ''' </summary>
    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        Dim modifier As Byte
        Dim i As Integer

        If aInpIndex < 0 Then
            Exit Sub
        End If
        currentButton = aInpIndex

        If CheckShiftMode.Checked Then
            modifier = _keyValues(aInpIndex).modifierShiftMode
            ' Codes in keyCodes are unique, so at most one index matches; with no match the combo
            ' keeps its previous selection.
            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(aInpIndex).shiftKeyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        Else
            modifier = _keyValues(aInpIndex).modifierMode
            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(aInpIndex).keyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        End If

        CheckActive.Checked = _keyValues(aInpIndex).active

        ' Each bit of the modifier byte drives one check box, e.g. &H11 checks CheckLC and CheckRC
        ' and clears the other six.
        If modifier And &H1 Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If modifier And &H2 Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If modifier And &H4 Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If modifier And &H8 Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If

        If modifier And &H10 Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If modifier And &H20 Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If modifier And &H40 Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If modifier And &H80 Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If

        If aInpIndex = shiftKey Then
            CheckShiftKey.Checked = True
        Else
            CheckShiftKey.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the code behind the chosen combo entry as the shift or normal code of the current
    ''' key. This relies on the combo and keyCodes sharing one order.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim index As Integer = currentButton

        If index < 0 Then Return

        If CheckShiftMode.Checked Then
            _keyValues(index).shiftKeyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(index).keyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        End If
    End Sub

    ''' <summary>
    ''' True when every byte is zero, and also for an empty array; RefreshViewDeviceData uses it to
    ''' drop blank reports.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data() As Byte) As Boolean
        Dim b As Byte
        For Each b In data
            If Not b = 0 Then
                Return False
            End If
        Next
        Return True
    End Function

#End Region


    Private Sub ComboBoxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMode.SelectedIndexChanged
        ' The selected index is used directly as a USBMiniKeyv4MatrixModes value.
        ShowDeviceMode(ComboBoxMode.SelectedIndex)
    End Sub

    ''' <summary>
    ''' In single-button mode, the keypad is hidden and the seven direction and number buttons plus
    ''' ButtonI4 are shown. The 4x4 and 4x3 modes show the keypad panel instead. The 4x3 mode
    ''' narrows the panel, hides the lettered column and keeps ButtonI4. Any other value changes
    ''' nothing.
    ''' </summary>
    Private Sub ShowDeviceMode(ByVal mode As USBMiniKeyv4Matrix.USBMiniKeyv4MatrixModes)


        Select Case mode
            Case USBMiniKeyv4Matrix.USBMiniKeyv4MatrixModes.MODE_SINGLE_BUTTONS
                LabelKeyPad.Hide()
                Panel4x4.Hide()
                ShowFirst7Buttons()
                ButtonI4.Show()
            Case USBMiniKeyv4Matrix.USBMiniKeyv4MatrixModes.MODE_KEY_4x4
                LabelKeyPad.Show()
                HideFirst7Buttons()
                ButtonI4.Hide()
                Show4Col()
                Panel4x4.Show()
            Case USBMiniKeyv4Matrix.USBMiniKeyv4MatrixModes.MODE_KEY_4x3
                LabelKeyPad.Show()
                HideFirst7Buttons()
                ButtonI4.Show()
                Hide4Col()
                Panel4x4.Show()
        End Select

    End Sub

    ''' <summary>
    ''' Narrows the panel to 150 pixels and hides the fourth column.
    ''' </summary>
    Private Sub Hide4Col()
        Panel4x4.Width = 150
        ButtonMA.Hide()
        ButtonMB.Hide()
        ButtonMC.Hide()
        ButtonMD.Hide()
    End Sub

    ''' <summary>
    ''' Restores the 200 pixel panel width and the fourth column.
    ''' </summary>
    Private Sub Show4Col()
        Panel4x4.Width = 200
        ButtonMA.Show()
        ButtonMB.Show()
        ButtonMC.Show()
        ButtonMD.Show()
    End Sub

    ''' <summary>
    ''' Hides the single-button controls; ButtonI4 is handled separately by ShowDeviceMode.
    ''' </summary>
    Private Sub HideFirst7Buttons()
        ButtonIUp.Hide()
        ButtonIRight.Hide()
        ButtonIDown.Hide()
        ButtonILeft.Hide()
        ButtonI1.Hide()
        ButtonI2.Hide()
        ButtonI3.Hide()
    End Sub

    Private Sub ShowFirst7Buttons()
        ButtonIUp.Show()
        ButtonIRight.Show()
        ButtonIDown.Show()
        ButtonILeft.Show()
        ButtonI1.Show()
        ButtonI2.Show()
        ButtonI3.Show()
    End Sub


    '*************************************************************************************************************************

#Region "Button click handling"

    ''' <summary>
    ''' Keypad buttons map row by row to indexes 0 to 15, with the lettered column at 3, 7, 11 and
    ''' 15.
    ''' </summary>
    Private Sub ButtonM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM1.Click
        Call setInputProperties(0)
    End Sub

    Private Sub ButtonM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM2.Click
        Call setInputProperties(1)
    End Sub

    Private Sub ButtonM3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM3.Click
        Call setInputProperties(2)
    End Sub

    Private Sub ButtonMA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMA.Click
        Call setInputProperties(3)
    End Sub

    Private Sub ButtonM4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM4.Click
        Call setInputProperties(4)
    End Sub

    Private Sub ButtonM5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM5.Click
        Call setInputProperties(5)
    End Sub

    Private Sub ButtonM6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM6.Click
        Call setInputProperties(6)
    End Sub

    Private Sub ButtonMB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMB.Click
        Call setInputProperties(7)
    End Sub

    Private Sub ButtonM7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM7.Click
        Call setInputProperties(8)
    End Sub

    Private Sub ButtonM8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM8.Click
        Call setInputProperties(9)
    End Sub

    Private Sub ButtonM9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM9.Click
        Call setInputProperties(10)
    End Sub

    Private Sub ButtonMC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMC.Click
        Call setInputProperties(11)
    End Sub

    Private Sub ButtonMAst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMAst.Click
        Call setInputProperties(12)
    End Sub

    Private Sub ButtonM0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonM0.Click
        Call setInputProperties(13)
    End Sub

    Private Sub ButtonMSharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMSharp.Click
        Call setInputProperties(14)
    End Sub

    Private Sub ButtonMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMD.Click
        Call setInputProperties(15)
    End Sub


    ''' <summary>
    ''' Single-button mode reuses indexes 0 to 7 for the direction buttons and ButtonI1 to ButtonI4,
    ''' so they share entries with the top two keypad rows.
    ''' </summary>
    Private Sub ButtonIUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIUp.Click
        Call setInputProperties(0)
    End Sub

    Private Sub ButtonIRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIRight.Click
        Call setInputProperties(1)
    End Sub

    Private Sub ButtonIDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIDown.Click
        Call setInputProperties(2)
    End Sub

    Private Sub ButtonILeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonILeft.Click
        Call setInputProperties(3)
    End Sub

    Private Sub ButtonI1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI1.Click
        Call setInputProperties(4)
    End Sub

    Private Sub ButtonI2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI2.Click
        Call setInputProperties(5)
    End Sub

    Private Sub ButtonI3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI3.Click
        Call setInputProperties(6)
    End Sub

    Private Sub ButtonI4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI4.Click
        Call setInputProperties(7)
    End Sub

    ''' <summary>
    ''' Buttons 5 to 9 use indexes 16 to 20 instead of continuing from 8.
    ''' </summary>
    Private Sub ButtonI5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI5.Click
        Call setInputProperties(16)
    End Sub

    Private Sub ButtonI6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI6.Click
        Call setInputProperties(17)
    End Sub

    Private Sub ButtonI7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI7.Click
        Call setInputProperties(18)
    End Sub

    Private Sub ButtonI8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI8.Click
        Call setInputProperties(19)
    End Sub

    Private Sub ButtonI9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonI9.Click
        Call setInputProperties(20)
    End Sub

#End Region

End Class
