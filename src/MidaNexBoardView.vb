''' <summary>
''' Shows and edits a MidaNexBoard's eight axis-enable flags and its 64/128 button mode. initialize
''' wraps the HID device in a MidaNexBoard, and startRefreshingDevice opens it and fills the
''' controls. The buttons then save, reset or reload the settings, and stopRefreshingDevice closes
''' and disposes the device, the media player and the view itself. Checkboxes map to board axes out
''' of order (box 4→axis 5, 5→6, 6→4, 7→8, 8→7), and saving and showing use the same mapping, so
''' each box round-trips to the same axis.
''' </summary>
Public Class MidaNexBoardView
    Protected Friend _myDev As MidaNexBoard
    Const keycount As Integer = 13
    ''' <summary>
    ''' Filled by getKeyCodes and read by populateComboBox, which relies on its order to match combo
    ''' indices.
    ''' </summary>
    Dim keyCodes As ArrayList = New ArrayList
    Dim ComboArray As ArrayList = New ArrayList
    ''' <summary>
    ''' Set to True each time refreshing starts.
    ''' </summary>
    Dim _firstDeviceData As Boolean
    ''' <summary>
    ''' Kept so stopRefreshingDevice can close its player.
    ''' </summary>
    Dim _artWorkOptions As MediaOptions

    Private Sub MidaNexBoardView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'languaje strings
        Me.ChkAxe1.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc1"))
        Me.ChkAxe2.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc2"))
        Me.ChkAxe3.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc3"))
        Me.ChkAxe4.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc4"))
        Me.ChkAxe5.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc5"))
        Me.ChkAxe6.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc6"))
        Me.ChkAxe7.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc7"))
        Me.ChkAxe8.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc8"))
    End Sub

    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)
        If Not IsNothing(objectWatched) Then
            ' An already-open device is closed before wrapping; startRefreshingDevice reopens it.
            If objectWatched.IsOpen Then objectWatched.CloseDevice()
        End If
        ' The board is created even for a Nothing device; the later calls check the inner device
        ' and exit early.
        _myDev = New MidaNexBoard(objectWatched)
        Me.Visible = True
    End Sub

    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then Exit Sub
        If Not _myDev._myDev.IsOpen Then _myDev._myDev.OpenDevice()
        _firstDeviceData = True
        showDeviceCurrentInfo()
    End Sub

    Public Sub stopRefreshingDevice()
        ' The device is closed before being disposed; after Me.Dispose below the view cannot be
        ' reused.
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then _myDev._myDev.CloseDevice()
            _myDev._myDev.Dispose()
        End If
        ' Any error from closing the player is swallowed, including when no options were stored.
        Try
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Public Function getDevice() As HidLibrary.HidDevice
        getDevice = _myDev._myDev
    End Function

    Public Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then Exit Sub

        'Leer información de devices y presentarla
        If _myDev.readAxesInfo = False Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
        'read axes enabled
        Me.ChkAxe1.Checked = _myDev.getAxeEnabled(1)
        Me.ChkAxe2.Checked = _myDev.getAxeEnabled(2)
        Me.ChkAxe3.Checked = _myDev.getAxeEnabled(3)
        Me.ChkAxe4.Checked = _myDev.getAxeEnabled(5)
        Me.ChkAxe5.Checked = _myDev.getAxeEnabled(6)
        Me.ChkAxe6.Checked = _myDev.getAxeEnabled(4)
        Me.ChkAxe7.Checked = _myDev.getAxeEnabled(8)
        Me.ChkAxe8.Checked = _myDev.getAxeEnabled(7)
        'read board mode
        _myDev.readBoardMode()
        ' Any mode other than MODE_64_BUTTONS checks the box and shows it as 128 buttons.
        If _myDev._mode = MidaNexBoardModes.MODE_64_BUTTONS Then
            Me.CheckMode.Checked = False
        Else
            Me.CheckMode.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the list with modifier entries first (single bits 1, 2, 4 … 128), then plain codes 0
    ''' to 255. Only entries with a keyString are kept; comparing a string to Nothing also matches
    ''' an empty string.
    ''' </summary>
    Private Sub getKeyCodes()
        Dim i As Integer
        Dim aKeyValue As keyValue
        For i = 0 To 7
            aKeyValue = New keyValue()
            aKeyValue.modifierMode = 1
            ' Math.Pow returns a Double that is converted to the code, for example i = 3 gives 8.
            aKeyValue.keyCode = Math.Pow(2, i)
            If aKeyValue.keyString <> Nothing Then
                keyCodes.Add(aKeyValue)
            End If
        Next
        For i = 0 To 255
            aKeyValue = New keyValue()
            aKeyValue.modifierMode = 0
            aKeyValue.keyCode = i
            If aKeyValue.keyString <> Nothing Then
                keyCodes.Add(aKeyValue)
            End If
        Next
    End Sub

    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        Dim aKeyValue As keyValue
        For Each aKeyValue In keyCodes
            comboBox.Items.Add(aKeyValue.keyString)
        Next
        ' Preselects the first entry only when the list is not empty.
        If comboBox.Items.Count > 0 Then comboBox.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            'save data to the board
            _myDev.setAxeEnabled(1, Me.ChkAxe1.Checked)
            _myDev.setAxeEnabled(2, Me.ChkAxe2.Checked)
            _myDev.setAxeEnabled(3, Me.ChkAxe3.Checked)
            _myDev.setAxeEnabled(5, Me.ChkAxe4.Checked)
            _myDev.setAxeEnabled(6, Me.ChkAxe5.Checked)
            _myDev.setAxeEnabled(4, Me.ChkAxe6.Checked)
            _myDev.setAxeEnabled(8, Me.ChkAxe7.Checked)
            _myDev.setAxeEnabled(7, Me.ChkAxe8.Checked)
            ' All eight flags are set before a single writeAxesInfo call sends them together.
            _myDev.writeAxesInfo()
            'save mode
            If CheckMode.Checked Then
                _myDev.writeBoardMode(MidaNexBoardModes.MODE_128_BUTTONS)
            Else
                _myDev.writeBoardMode(MidaNexBoardModes.MODE_64_BUTTONS)
            End If
            'read to update
            _myDev.readAxesInfo()
            _myDev.readBoardMode()
            'show reread information
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim aMsgBoxValue As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        ' With OkCancel, Escape or closing the dialog also returns Cancel.
        If aMsgBoxValue = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Try
            _myDev.RestoreFactorySettings()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoTitle")))
        End Try
        ' The reread runs even when the reset failed, so the controls show the board's actual
        ' state.
        Try
            _myDev.readAxesInfo()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'read configuration from board
        Try
            _myDev.readAxesInfo()
            _myDev.readBoardMode()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub

    Private Sub CheckMode_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMode.CheckedChanged
        ' Also fires when showDeviceCurrentInfo sets Checked, so the label follows values read
        ' from the board.
        If Me.CheckMode.Checked Then
            Me.CheckMode.Text = "128 botones"
        Else
            Me.CheckMode.Text = "64 botones"
        End If
    End Sub
End Class
