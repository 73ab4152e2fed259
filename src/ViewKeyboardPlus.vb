''' <summary>
''' Edits keyboard mappings for 30 inputs. Each slot holds an active flag, a normal key code with
''' modifier bits, and a shift-layer key code with its own modifier bits; one slot index can also be
''' marked as the shift key. refreshData copies device-decoded data into the slots in two blocks of
''' 15, each guarded by its own validity flag, and then redraws the controls for the selected input
''' through setInputProperties. The control handlers write user edits back into the slot chosen in
''' ComboInputs, and they target the shift-layer fields while CheckShiftMode is checked. Load must
''' run first so that the slots exist and ComboKeys lists keyCodes in the same order.
''' </summary>
Public Class ViewKeyboardPlus
    ''' <summary>
    ''' Holds keyValue4 entries, one per code from 0 to 255 that has a key name; entry i matches
    ''' ComboKeys item i.
    ''' </summary>
    Dim keyCodes As New ArrayList
    Private Sub ViewKeyboardPlus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Try
            ' Each of the 30 slots gets its own keyValue4 before refreshData or any handler writes
            ' its fields.
            For i = 0 To _keyValues.Count - 1
                _keyValues(i) = New keyValue4
            Next

            ' getKeyCodes must fill keyCodes before populateComboBox reads it. If no code has a
            ' name, both lists stay empty.
            getKeyCodes()
            populateComboBox(ComboKeys)
            ' Selecting item 0 raises ComboInputs_SelectedIndexChanged, which loads slot 0 into
            ' the controls. If ComboInputs has no items this line throws, and Load skips the
            ' language lookups below.
            ComboInputs.SelectedIndex = 0

            'language
            Me.LblSelectButton.Text = Form1.lenguageDictionary.Item("lblSelectButton")
            Me.CheckActive.Text = Form1.lenguageDictionary.Item("checkActivate")

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Declared with upper bound 29, so it holds 30 slots (0 to 29). refreshData treats slots 0-14
    ''' as the first block and 15-29 as the second.
    ''' </summary>
    Protected Friend _keyValues(29) As keyValue4
    ''' <summary>
    ''' Holds the slot index that acts as the shift key. &amp;HFF means no slot is chosen; it can
    ''' never equal a slot index from 0 to 29.
    ''' </summary>
    Protected Friend shiftKey As Byte = &HFF

    ''' <summary>
    ''' Returns the array itself, so callers share the same slots that this form edits.
    ''' </summary>
    Public Function keyValues() As keyValue4()
        Return _keyValues
    End Function

    Public Property nameText() As String
        Get
            nameText = Me.LblName.Text
        End Get
        Set(ByVal val As String)
            Me.LblName.Text = val
        End Set
    End Property

    ''' <summary>
    ''' Each block is copied only when its flag is set. Fields with a false flag keep their earlier
    ''' values, so partial data updates only part of the slots.
    ''' </summary>
    Public Sub refreshData(ByRef newDeserData As TelleLorDeserializeData)
        Dim k As Integer

        If newDeserData.config2Valid Then
            Dim j As Integer = 0
            ' Flattens the 2×15 activation table row by row. For example, i=1, k=0 gives j=15, and
            ' i=1, k=14 gives j=29.
            For i As Integer = 0 To 1
                For k = 0 To 14
                    _keyValues(j).active = newDeserData.buttonKeybActivated(i, k)
                    j += 1
                Next
            Next
            ' shiftKey is updated only under config2Valid, together with the activation flags.
            shiftKey = newDeserData.shiftKey
        End If

        If newDeserData.keycodes1Valid Then
            For k = 0 To 14
                ' Row 0 of keycodes fills slots 0-14.
                _keyValues(k).keyCode = newDeserData.keycodes(0, k).keyCode
                _keyValues(k).modifierMode = newDeserData.keycodes(0, k).modifierMode
            Next
        End If

        If newDeserData.keycodes2Valid Then
            For k = 0 To 14
                ' Row 1 fills slots 15-29. For example, k=14 writes slot 29.
                _keyValues(k + 15).keyCode = newDeserData.keycodes(1, k).keyCode
                _keyValues(k + 15).modifierMode = newDeserData.keycodes(1, k).modifierMode
            Next
        End If

        If newDeserData.shiftKeycodes1Valid Then
            For k = 0 To 14
                ' Shift-layer codes come from the same keycodes rows as the normal codes but are
                ' gated by their own flags.
                _keyValues(k).shiftKeyCode = newDeserData.keycodes(0, k).ShiftkeyCode
                _keyValues(k).modifierShiftMode = newDeserData.keycodes(0, k).modifierShiftMode
            Next
        End If

        If newDeserData.shiftKeycodes2Valid Then
            For k = 0 To 14
                _keyValues(k + 15).shiftKeyCode = newDeserData.keycodes(1, k).ShiftkeyCode
                _keyValues(k + 15).modifierShiftMode = newDeserData.keycodes(1, k).modifierShiftMode
            Next
        End If
        ' Redraws the selected input's controls from the new data. With no selection (-1),
        ' setInputProperties returns at once.
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)
    End Sub

  
    Private Sub getKeyCodes()
        Dim i As Integer
        Dim aKeyData As keyValue4
        ' Only codes 0-255 with a key name from keyValue4 are kept. The position in keyCodes is
        ' the ComboKeys item index, so both lists must stay in the same order.
        For i = 0 To 255
            aKeyData = New keyValue4
            aKeyData.modifierMode = 0
            aKeyData.keyCode = i
            ' In VB, comparing a string = Nothing also matches "", so codes whose name is empty
            ' are dropped as well.
            If Not aKeyData.keyString = Nothing Then
                keyCodes.Add(aKeyData)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Items are added in keyCodes order. The combo must start empty, or its indices would no
    ''' longer match keyCodes.
    ''' </summary>
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        Dim i As keyValue4
        For Each i In keyCodes
            comboBox.Items.Add(i.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Pushes one slot into the controls. Setting Checked or SelectedIndex raises the matching
    ''' handlers, which write the same values back to the same slot and layer, so the slot is left
    ''' unchanged.
    ''' </summary>
    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        Dim i As Integer
        Dim aModifierBitfield As Byte = 0
        ' A negative index means no input is selected, and the controls are left as they are.
        If aInpIndex < 0 Then Return

        If CheckShiftMode.Checked Then
            ' Shift layer: the modifiers come from modifierShiftMode, and ComboKeys is matched
            ' against shiftKeyCode.
            aModifierBitfield = _keyValues(aInpIndex).modifierShiftMode
            'Activate Key code for Shift Mode
            For i = 0 To (keyCodes.Count - 1)
                ' A linear search over keyCodes. If no entry matches, ComboKeys keeps its previous
                ' selection.
                If keyCodes.Item(i).keyCode = _keyValues(ComboInputs.SelectedIndex).shiftKeyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        Else
            ' Normal layer: the modifiers come from modifierMode, and ComboKeys is matched against
            ' keyCode.
            aModifierBitfield = _keyValues(aInpIndex).modifierMode
            'Activate Key code for Normal Mode
            For i = 0 To (keyCodes.Count - 1)
                If keyCodes.Item(i).keyCode = _keyValues(ComboInputs.SelectedIndex).keyCode Then
                    ComboKeys.SelectedIndex = i
                End If
            Next
        End If

        ' CheckActive_CheckedChanged runs only when this value changes, and it stores the same
        ' value back.
        Me.CheckActive.Checked = _keyValues(aInpIndex).active

        ' Each test ANDs one modifier flag with the byte; a nonzero result counts as True. A byte
        ' holding only USB_LEFT_CTRL ticks CheckLC and clears the other seven boxes.
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_LEFT_CTRL) Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_LEFT_SHIFT) Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_LEFT_ALT) Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_LEFT_GUI) Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If

        If (aModifierBitfield And TelleLorKeyboardModifier.USB_RIGHT_CTRL) Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_RIGHT_SHIFT) Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_RIGHT_ALT) Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If (aModifierBitfield And TelleLorKeyboardModifier.USB_RIGHT_GUI) Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If

        ' While shiftKey is &HFF, every slot shows the box unchecked.
        If aInpIndex = Me.shiftKey Then
            CheckShiftKey.Checked = True
        Else
            CheckShiftKey.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Redraws the controls each time a different input is chosen.
    ''' </summary>
    Private Sub ComboInputs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInputs.SelectedIndexChanged
        setInputProperties(Me.ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Stores the chosen key into the selected slot, in the shift layer or the normal layer
    ''' depending on CheckShiftMode.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim index As Integer = Me.ComboInputs.SelectedIndex
        If index < 0 Then Exit Sub
        If CheckShiftMode.Checked Then
            ' Picking ComboKeys item i stores keyCodes(i).keyCode. This relies on both lists
            ' sharing the same order.
            _keyValues(index).shiftKeyCode = keyCodes.Item(Me.ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(index).keyCode = keyCodes.Item(Me.ComboKeys.SelectedIndex).keyCode
        End If
    End Sub

    Private Sub ButtonToggleMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToggleMode.Click
        ' The ancestor three levels up is typed Object, so ToggleDeviceMode is bound late at run
        ' time and throws if that control has no such member.
        Dim owner As Object = Me.Parent.Parent.Parent
        owner.ToggleDeviceMode()
    End Sub

    ''' <summary>
    ''' Any other mode leaves the button text and the visibility of the settings unchanged.
    ''' </summary>
    Public Sub setDeviceMode(ByVal aMode As TelleLorDeviceMode)
        Select Case aMode
            ' Hybrid mode shows the keyboard settings again after joystick mode hid them.
            Case TelleLorDeviceMode.DEVICE_MODE_HYBRID
                Me.ButtonToggleMode.Text = Form1.lenguageDictionary.Item("disableKeyboard")
                Me.KeyboardSettingsVisible(True)
            Case TelleLorDeviceMode.DEVICE_MODE_JOYSTICK
                ' Joystick mode hides the settings and relabels the button to offer enabling the
                ' keyboard.
                Me.ButtonToggleMode.Text = Form1.lenguageDictionary.Item("enableKeyboard")
                Me.KeyboardSettingsVisible(False)
            Case Else
                ' NOP
        End Select
    End Sub

    ''' <summary>
    ''' LblName and ButtonToggleMode are not listed, so they stay visible in every mode.
    ''' </summary>
    Public Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        Me.LblSelectButton.Visible = visible
        Me.ComboInputs.Visible = visible
        Me.CheckShiftKey.Visible = visible
        Me.CheckShiftMode.Visible = visible
        Me.CheckActive.Visible = visible
        Me.CheckLC.Visible = visible
        Me.CheckLA.Visible = visible
        Me.CheckLS.Visible = visible
        Me.CheckLG.Visible = visible
        Me.CheckRC.Visible = visible
        Me.CheckRA.Visible = visible
        Me.CheckRS.Visible = visible
        Me.CheckRG.Visible = visible
        Me.ComboKeys.Visible = visible
    End Sub

    Private Sub CheckActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckActive.CheckedChanged
        ' With no input selected there is no slot to write, so the change is ignored.
        If ComboInputs.SelectedIndex < 0 Then Exit Sub

        ' Any run-time error in the following statements is skipped, and the handler returns
        ' without a message.
        On Error Resume Next

        _keyValues(ComboInputs.SelectedIndex).active = CheckActive.Checked
    End Sub

    ''' <summary>
    ''' Or sets the USB_LEFT_CTRL bit, and And Not clears only that bit, so the other modifier bits
    ''' of the same byte are kept. CheckShiftMode picks which of the two bytes changes.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLC.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub

        On Error Resume Next
        If CheckLC.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_LEFT_CTRL
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_LEFT_CTRL
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_LEFT_CTRL)
            Else
            _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_LEFT_CTRL)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_LEFT_SHIFT.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLS.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLS.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_LEFT_SHIFT
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_LEFT_SHIFT
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_LEFT_SHIFT)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_LEFT_SHIFT)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_LEFT_ALT.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLA.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLA.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_LEFT_ALT
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_LEFT_ALT
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_LEFT_ALT)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_LEFT_ALT)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_LEFT_GUI.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLG.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLG.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_LEFT_GUI
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_LEFT_GUI
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_LEFT_GUI)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_LEFT_GUI)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_RIGHT_CTRL.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRC.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRC.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_RIGHT_CTRL
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_RIGHT_CTRL
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_RIGHT_CTRL)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_RIGHT_CTRL)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_RIGHT_SHIFT.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRS.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRS.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_RIGHT_SHIFT
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_RIGHT_SHIFT
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_RIGHT_SHIFT)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_RIGHT_SHIFT)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_RIGHT_ALT.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRA.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRA.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_RIGHT_ALT
            Else
            _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_RIGHT_ALT
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_RIGHT_ALT)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_RIGHT_ALT)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same set/clear pattern as CheckLC, for USB_RIGHT_GUI.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckRG.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRG.Checked = True Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or TelleLorKeyboardModifier.USB_RIGHT_GUI
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or TelleLorKeyboardModifier.USB_RIGHT_GUI
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And (Not TelleLorKeyboardModifier.USB_RIGHT_GUI)
            Else
            _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And (Not TelleLorKeyboardModifier.USB_RIGHT_GUI)
        End If
        End If
    End Sub

    ''' <summary>
    ''' Switching layers redraws the key and modifier controls from the other layer's fields of the
    ''' same slot. CheckShiftMode changes before the redraw, so the write-back handlers target the
    ''' layer being shown.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShiftMode.CheckedChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Only one slot can be the shift key. Checking the box moves shiftKey to the current input,
    ''' and the old slot shows unchecked the next time it is displayed.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShiftKey.CheckedChanged
        If CheckShiftKey.Checked Then
            Me.shiftKey = ComboInputs.SelectedIndex
        ElseIf Me.shiftKey = ComboInputs.SelectedIndex Then
            Me.shiftKey = &HFF
        End If
    End Sub
End Class
