Imports HidLibrary

''' <summary>
''' Shows and edits the axes, button mode, POV remap mode and rotary encoder settings of a
''' USBMaximum, and shows its firmware version. USBMaximum4View adds the pulse settings.
''' </summary>
Public Class USBMaximumView
    ''' <summary>
    ''' Also read and driven by USBMaximum4View, which wraps the same HidDevice a second time in its
    ''' own model for the pulse settings.
    ''' </summary>
    Protected Friend _myDev As USBMaximum
    ''' <summary>
    ''' Set by startRefreshingDevice only so that stopRefreshingDevice can close its player.
    ''' </summary>
    Private _artWorkOptions As MediaOptions

    Private Sub USBMaximumView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ChkAxe1.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc1"))
        ChkAxe2.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc2"))
        ChkAxe3.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc3"))
        ChkAxe4.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc4"))
        ChkAxe5.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc5"))
        ChkAxe6.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc6"))
        ChkAxe7.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc7"))
        ChkAxe8.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc8"))
        CheckMode.Text = String.Format(Form1.lenguageDictionary("USBMaximum128Buttons"))
        ChkPOVRemap.Text = String.Format(Form1.lenguageDictionary("USBMaximumPOVRemap"))
        LblRotEncCount.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncCount"))
        LblRotEncInitialButton.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncInitialButton"))
        LblRotEncPressedLoops.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncPressedLoops"))
        LblRotEncUnpressedLoops.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncUnpressedLoops"))
        LblRotEncAntibounds.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncAntibounds"))
        LblRotEncMaxAccum.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncMaxAccum"))
        Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
        Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
        Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))
    End Sub

    ''' <summary>
    ''' Overridable so that USBMaximum4View can run this first and then build its second model on
    ''' the same device. An open handle is closed here and reopened only by startRefreshingDevice,
    ''' which must follow.
    ''' </summary>
    Public Overridable Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then objectWatched.CloseDevice()
        End If
        _myDev = New USBMaximum(objectWatched)
        Me.Visible = True
    End Sub

    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        ' With no device in the model nothing is opened or read, and the controls keep their
        ' designer values.
        If IsNothing(_myDev._myDev) Then Exit Sub
        If Not _myDev._myDev.IsOpen Then _myDev._myDev.OpenDevice()
        ' Opens only if the device is closed, then fills the screen, so calling this again just
        ' re-reads.
        showDeviceCurrentInfo()
    End Sub

    Public Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then _myDev._myDev.CloseDevice()
            _myDev._myDev.Dispose()
        End If
        Try
            ' This throws when startRefreshingDevice never ran. The empty Catch lets Me.Dispose
            ' still run, and after that the view must not be used.
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Public Function getDevice() As HidDevice
        ' Returns the model's device, so a caller writes on the same handle the view reads.
        Return _myDev._myDev
    End Function

    ''' <summary>
    ''' Overridable: USBMaximum4View calls this first and then reads the pulses. It returns early
    ''' before initialize.
    ''' </summary>
    Public Overridable Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then Exit Sub

        ' And, not AndAlso: every read runs even when one fails.
        If Not (_myDev.readAxesInfo() And _myDev.readBoardConfig() And _myDev.readRotaryEncodersConfig()) Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
        ' Its result is not checked, so a failed mode read shows no message and CheckMode reflects
        ' whatever _mode held.
        _myDev.readBoardMode()

        ' Boxes 4 to 8 map to axes 5, 6, 4, 8, 7 as in MidaNexBoardView (same axes commands);
        ' writeDeviceInfo uses the same mapping.
        ChkAxe1.Checked = _myDev.getAxeEnabled(1)
        ChkAxe2.Checked = _myDev.getAxeEnabled(2)
        ChkAxe3.Checked = _myDev.getAxeEnabled(3)
        ChkAxe4.Checked = _myDev.getAxeEnabled(5)
        ChkAxe5.Checked = _myDev.getAxeEnabled(6)
        ChkAxe6.Checked = _myDev.getAxeEnabled(4)
        ChkAxe7.Checked = _myDev.getAxeEnabled(8)
        ChkAxe8.Checked = _myDev.getAxeEnabled(7)
        ' Checked for every mode except MODE_64_BUTTONS.
        CheckMode.Checked = _myDev._mode <> USBMaximumModes.MODE_64_BUTTONS
        ChkPOVRemap.Checked = _myDev._POVsMode = USBMaximumPOVModes.REMAP_TO_BUTTONS
        ' The version is format argument 0 of the localized text.
        LblVersion.Text = String.Format(Form1.lenguageDictionary("USBMaximumVersion"), _myDev._version)
        ' Assigning a NumericUpDown Value outside its Minimum and Maximum throws
        ' ArgumentOutOfRangeException, which Button3_Click reports as a read failure. The six
        ' controls' ranges must cover what the board can return.
        NumRotEncCount.Value = _myDev._ROT_ENC_COUNT
        NumRotEncInitialButton.Value = _myDev._ROT_ENC_INITIAL_BUTTON_NMR
        NumRotEncPressedLoops.Value = _myDev._ROT_ENC_PRESSED_LOOPS_COUNT
        NumRotEncUnpressedLoops.Value = _myDev._ROT_ENC_UNPRESSED_LOOPS_COUNT
        NumRotEncAntibounds.Value = _myDev._ROT_ENC_ANTIBOUNDS
        NumRotEncMaxAccum.Value = _myDev._ROT_ENC_MAX_ACCUM_COUNT
    End Sub

    ''' <summary>
    ''' Writes what the screen shows; False when a write failed.
    ''' </summary>
    Protected Overridable Function writeDeviceInfo() As Boolean
        ' Overridden by USBMaximum4View, which fills the pulse fields and returns this result And
        ' its own pulse write. The same box-to-axis mapping as showDeviceCurrentInfo applies here:
        ' box 4 sets axis 5, box 6 sets axis 4 and box 7 sets axis 8.
        _myDev.setAxeEnabled(1, ChkAxe1.Checked)
        _myDev.setAxeEnabled(2, ChkAxe2.Checked)
        _myDev.setAxeEnabled(3, ChkAxe3.Checked)
        _myDev.setAxeEnabled(5, ChkAxe4.Checked)
        _myDev.setAxeEnabled(6, ChkAxe5.Checked)
        _myDev.setAxeEnabled(4, ChkAxe6.Checked)
        _myDev.setAxeEnabled(8, ChkAxe7.Checked)
        _myDev.setAxeEnabled(7, ChkAxe8.Checked)
        ' These are only copied into the model here. They reach the board through
        ' writeRotaryEncondersConfig below.
        _myDev._ROT_ENC_COUNT = NumRotEncCount.Value
        _myDev._ROT_ENC_INITIAL_BUTTON_NMR = NumRotEncInitialButton.Value
        _myDev._ROT_ENC_PRESSED_LOOPS_COUNT = NumRotEncPressedLoops.Value
        _myDev._ROT_ENC_UNPRESSED_LOOPS_COUNT = NumRotEncUnpressedLoops.Value
        _myDev._ROT_ENC_ANTIBOUNDS = NumRotEncAntibounds.Value
        _myDev._ROT_ENC_MAX_ACCUM_COUNT = NumRotEncMaxAccum.Value
        ' And, not AndAlso: all four writes run in this order even after one fails, and the result
        ' is False if any failed. The board mode and POV mode come straight from the two check
        ' boxes rather than from _mode and _POVsMode.
        Return _myDev.writeAxesInfo() _
            And _myDev.writeBoardMode(IIf(CheckMode.Checked, MidaNexBoardModes.MODE_128_BUTTONS, MidaNexBoardModes.MODE_64_BUTTONS)) _
            And _myDev.writeBoardConfig(IIf(ChkPOVRemap.Checked, USBMaximumPOVModes.REMAP_TO_BUTTONS, USBMaximumPOVModes.DO_NOT_REMAP)) _
            And _myDev.writeRotaryEncondersConfig()
    End Function

    ''' <summary>
    ''' Every write failure, returned or thrown, gives the same save message. The read-back runs
    ''' only when no exception was thrown.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If Not writeDeviceInfo() Then
                MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            End If
            ' Read back so the screen shows what the board holds.
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' With OK and Cancel buttons, closing the box also returns Cancel, so only OK reaches the
        ' reset.
        Dim res As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        If res = MsgBoxResult.Cancel Then Exit Sub
        Try
            If Not _myDev.RestoreFactorySettings() Then
                MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            End If
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
        ' A separate Try, so the screen is re-read even after a reset that failed or threw.
        Try
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the board, discarding unsaved edits on the screen.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub
End Class
