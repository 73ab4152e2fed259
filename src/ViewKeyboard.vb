''' <summary>
''' Edits a table of 30 keyboard mappings, two rows of 15 buttons, each entry holding an active
''' flag, a key code and a modifier bit mask. refreshData copies device data into the table and then
''' redraws the controls for the entry chosen in ComboInputs. The checkbox and key combo handlers
''' write user edits back into that chosen entry, and callers read the whole table through
''' keyValues. Load must run first: it creates the entries and builds keyCodes, whose order matches
''' the ComboKeys items, so one index serves both lists. setDeviceMode shows or hides the editing
''' controls, and the toggle button hands the mode change to a control three parents up.
''' </summary>
Public Class ViewKeyboard

    'console keycodes &controlcodes
    Dim keyCodes As New ArrayList

    'convertimos control codes en array y unimos con keycodes
    Protected Friend _keyValues(29) As keyValue4

    Private Sub ViewKeyboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' _keyValues holds 30 entries, one per ComboInputs item in the same order. Each slot needs
        ' its own keyValue4 before refreshData or any handler writes into it.
        For i As Integer = 0 To _keyValues.Count() - 1
            _keyValues(i) = New keyValue4
        Next

        'Call com patible con decodificador key2string
        Call getKeyCodes()
        ' getKeyCodes must run before this call because populateComboBox only copies what keyCodes
        ' already holds; reversing them leaves ComboKeys empty.
        Call populateComboBox(Me.ComboKeys)

        'cargamos diccionario de traducción
        On Error Resume Next
        LblSelectButton.Text = Form1.lenguageDictionary.Item("lblSelectButton")
        CheckActive.Text = Form1.lenguageDictionary.Item("checkActivate")
    End Sub

    Public Function keyValues() As keyValue4()
        ' Arrays are reference types, so callers get the live table rather than a copy, and later
        ' edits made in this view show through it.
        Return _keyValues
    End Function

    Public Property nameText As String
        Set(ByVal value As String)
            LblName.Text = value
        End Set
        Get
            Return LblName.Text
        End Get
    End Property

    Public Sub refreshData(ByRef newDeserData As TelleLorDeserializeData)
        ' Each of the three sections is guarded by its own valid flag, so an invalid part leaves
        ' the earlier values of those entries in place.
        If (newDeserData.config2Valid) Then
            'init variables
            Dim player As Integer
            player = 0
            Dim playerButton As Integer
            playerButton = 0
            Dim button As Integer
            ' button starts at 0 and is never reset. Two rows of 15 fill entries 0 to 29 in
            ' ComboInputs order; player 1 with playerButton 3 gives button 18, PLAYER2 LEFT.
            For player = 0 To 1
                For playerButton = 0 To 14
                    _keyValues(button).active = newDeserData.buttonKeybActivated(player, playerButton)
                    button = button + 1
                Next
            Next
        End If

        'keys
        If (newDeserData.keycodes1Valid) Then
            Dim button As Integer
            button = 0
            For button = 0 To 14
                _keyValues(button).keyCode = newDeserData.keycodes(0, button).keyCode
                _keyValues(button).modifierMode = newDeserData.keycodes(0, button).modifierMode
            Next
        End If

        If (newDeserData.keycodes2Valid) Then
            Dim button As Integer
            button = 0
            For button = 0 To 14
                ' The offset of 15 puts row 1 in entries 15 to 29; for example, keycodes(1, 3)
                ' lands in entry 18.
                _keyValues(button + 15).keyCode = newDeserData.keycodes(1, button).keyCode
                _keyValues(button + 15).modifierMode = newDeserData.keycodes(1, button).modifierMode
            Next
        End If

        ' Redraws the checkboxes and key combo for the selected input so they show the data just
        ' loaded; with nothing selected, it does nothing.
        Call setInputProperties(Me.ComboInputs.SelectedIndex)

    End Sub

    ''' <summary>
    ''' The body is empty, so a silent refresh changes neither the table nor the controls.
    ''' </summary>
    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)
        'activate/disable does not update silently as long as the change of mode is also a server request
    End Sub

    'crea arraye de keycodes inicials con la cadena de carácteres que se mostrarà en el combobox 
    Private Sub getKeyCodes()
        Dim raizKeyCode As keyValue4
        Dim i As Integer
        ' Tries all 256 byte codes with no modifier. In VB a string compared with Nothing also
        ' counts as equal when it is empty, so codes whose keyString is empty or Nothing are
        ' skipped. As a result, keyCodes index i and ComboKeys item i stay the same key.
        For i = 0 To 255
            raizKeyCode = New keyValue4
            raizKeyCode.modifierMode = 0
            raizKeyCode.keyCode = i
            If raizKeyCode.keyString <> Nothing Then
                keyCodes.Add(raizKeyCode)
            End If
        Next
    End Sub

    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        ' Items are added in keyCodes order. ComboKeys_SelectedIndexChanged and setInputProperties
        ' both rely on this shared index.
        For Each k As keyValue4 In keyCodes
            comboBox.Items.Add(k.keyString)
        Next
    End Sub

    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        ' A negative index means no input is selected. Reading _keyValues with it would be out of
        ' range.
        If (aInpIndex < 0) Then
            'unselected
            Exit Sub
        End If
        'idem pero para los checkbox
        CheckActive.Checked = _keyValues(aInpIndex).active

        ' Each flag is tested with And; any nonzero result counts as True, so each checkbox
        ' mirrors one bit of modifierMode.
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_CTRL_L) Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_SHIFT_L) Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_ALT_L) Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_GUI_L) Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_CTRL_R) Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_SHIFT_R) Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_ALT_R) Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If (_keyValues(aInpIndex).modifierMode And TelleLorModifier.USB_PUZZLE_GUI_R) Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If
        Dim i As Integer
        ' Looks for the key combo item whose code equals the entry's keyCode. Selecting it fires
        ' ComboKeys_SelectedIndexChanged, which stores that same code again. If no item matches,
        ' ComboKeys keeps its previous selection.
        For i = 0 To keyCodes.Count - 1
            If keyCodes(i).keyCode = _keyValues(Me.ComboInputs.SelectedIndex).keyCode Then
                Me.ComboKeys.SelectedIndex = i
            End If
        Next
    End Sub

    Private Sub ComboInputs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboInputs.SelectedIndexChanged
        'seleccionada una input actualizamos datos en los combo y checks
        Call setInputProperties(Me.ComboInputs.SelectedIndex)
    End Sub

    Private Sub ComboKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        'seleccionado combobox de opciones le pasamos el codigo al array de resultados
        Dim aInpIndex As Integer = Me.ComboInputs.SelectedIndex
        If (aInpIndex < 0) Then
            'unselected
            Exit Sub
        End If
        ' Only keyCode changes here. The entry's modifier bits and active flag stay as they were.
        _keyValues(aInpIndex).keyCode = keyCodes(Me.ComboKeys.SelectedIndex).keyCode
    End Sub

    Private Sub ButtonToggleMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonToggleMode.Click
        ' The call is late bound on Object, so it resolves at run time and raises an error if the
        ' control three levels up has no ToggleDeviceMode method.
        Dim parentView As Object = Me.Parent.Parent.Parent
        parentView.ToggleDeviceMode()
    End Sub

    Public Sub setDeviceMode(ByVal aMode As TelleLorDeviceMode)
        ' Hybrid mode shows the keyboard settings again after joystick mode hid them.
        Select Case aMode
            Case TelleLorDeviceMode.DEVICE_MODE_HYBRID
                ' In hybrid mode the button offers to disable the keyboard and the editing
                ' controls are shown; joystick mode does the reverse.
                ButtonToggleMode.Text = Form1.lenguageDictionary.Item("disableKeyboard")
                Call KeyboardSettingsVisible(True)
            Case TelleLorDeviceMode.DEVICE_MODE_JOYSTICK
                ButtonToggleMode.Text = Form1.lenguageDictionary.Item("enableKeyboard")
                Call KeyboardSettingsVisible(False)

        End Select
    End Sub
    ''' <summary>
    ''' ButtonToggleMode and LblName are not in this list, so they stay visible and the mode can
    ''' still be switched back.
    ''' </summary>
    Public Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        LblSelectButton.Visible = visible
        ComboInputs.Visible = visible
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

    Private Sub CheckActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckActive.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        ' Any error while writing the flag is ignored, so the checkbox and the stored value can
        ' then disagree.
        On Error Resume Next
        _keyValues(Me.ComboInputs.SelectedIndex).active = CheckActive.Checked
    End Sub

    Private Sub CheckLC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLC.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' Setting ORs in the named flag. Clearing ANDs with &HFE, which zeroes bit 0 and keeps
        ' bits 1 to 7 of the mask.
        If (CheckLC.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_L
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HFE
        End If
    End Sub

    Private Sub CheckLS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLS.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HFD zeroes bit 1 and keeps the other low seven bits.
        If (CheckLS.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_L
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HFD
        End If
    End Sub

    Private Sub CheckLA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLA.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HFB zeroes bit 2.
        If (CheckLA.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_L
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HFB
        End If
    End Sub

    Private Sub CheckLG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLG.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HF7 zeroes bit 3.
        If (CheckLG.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_L
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HF7
        End If
    End Sub

    Private Sub CheckRC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckRC.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HEF zeroes bit 4. For example, a mode of &H13 becomes &H03 when this box
        ' is unchecked.
        If (CheckRC.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_CTRL_R
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HEF
        End If
    End Sub

    Private Sub CheckRS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckRS.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HDF zeroes bit 5.
        If (CheckRS.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_SHIFT_R
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HDF
        End If
    End Sub

    Private Sub CheckRA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckRA.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &HBF zeroes bit 6.
        If (CheckRA.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_ALT_R
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &HBF
        End If
    End Sub

    Private Sub CheckRG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckRG.CheckedChanged
        If (Me.ComboInputs.SelectedIndex < 0) Then
            Exit Sub
        End If
        On Error Resume Next
        ' The clear mask &H7F zeroes bit 7, the highest bit of the eight-bit mask.
        If (CheckRG.Checked) Then
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode Or TelleLorModifier.USB_PUZZLE_GUI_R
        Else
            _keyValues(Me.ComboInputs.SelectedIndex).modifierMode = _keyValues(Me.ComboInputs.SelectedIndex).modifierMode And &H7F
        End If
    End Sub
End Class
