''' <summary>
''' Builds and shows a joystick panel of eleven digital buttons plus one eight-way POV, and keeps
''' their models in a Joystick10B1POVObjects. It updates those models from deserialized device data.
''' resetData runs on Load and creates each button model with its ViewDigitalButton, then the POV
''' with its view. Once id is set, refreshData copies logic, mode, pressed state, POV position, the
''' POV-to-analog remap and activation flags for this player. refreshSilentData copies the same data
''' except remap and activation, and rewrites a mode only when the underlying flags differ from the
''' previous data.
''' </summary>
Public Class ViewJoystickPOVDigButt
    Private joyObj As Joystick10B1POVObjects
    ''' <summary>
    ''' -1 means no player is assigned; both refresh methods do nothing until id is 0 or more.
    ''' </summary>
    Private _id As Integer = -1

    Private Sub JoystickPOVDigButt_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        resetData()
    End Sub
    Public Sub resetData()
        ' One color set is shared by all eleven button views. The unpressed turbo and special
        ' colors copy normalUnpressed, and specialPressed copies normalPressed.
        Dim aColors As buttonColors
        'colors for joystick digbuttons:
        aColors.disabled = Color.DimGray
        aColors.turboDisabled = Color.Gray
        aColors.turboEnabled = Color.Red
        aColors.specialDisabled = Color.Gray
        aColors.specialEnabled = Color.Violet
        aColors.normalUnpressed = Color.Gray
        aColors.normalPressed = Color.White
        aColors.turboUnpressed = aColors.normalUnpressed
        aColors.turboPressed = Color.Yellow
        aColors.specialUnpressed = aColors.normalUnpressed
        aColors.specialPressed = aColors.normalPressed


        ' The upper bound is 10, so indices 0 through 10 hold eleven buttons.
        ReDim joyObj._buttons(10)
        Dim aButton As DigitalButton
        Dim aButtonView As ViewDigitalButton
        Dim aPOVJoyView As ViewPOV8Way
        'loop to create our digital buttons
        For i As Integer = 0 To 10
            aButtonView = New ViewDigitalButton
            ' Buttons 0 to 9 can be normal or turbo; only the last one also allows special.
            If i <> 10 Then
                ' Model names run from B0 to B10. The labels set below read "B" & i + 1, which
                ' gives B1 to B11 because + binds tighter than &.
                aButton = New DigitalButton(buttonCapabilities.normalTurbo, buttonModes.normal, False, True, "B" & i, logicModes.direct, False)
            Else
                aButton = New DigitalButton(buttonCapabilities.normalTurboSpecial, buttonModes.normal, False, True, "B" & i, logicModes.direct, False)
            End If
            joyObj._buttons(i) = aButton
            aButtonView.initialize(aButton, aColors)
            Me.Controls.Add(aButtonView)
            aButtonView.Size = New Size(48, 145)
            ' Buttons sit side by side with a 2-pixel gap, bottom-aligned with this panel: button
            ' i starts at x = i * 50, so button 10 covers 500 to 548.
            aButtonView.Location = New Point(i * (aButtonView.Width + 2), Me.Height - aButtonView.Height)
            ' Pushes capabilities, mode and state into the new view after it is sized and placed,
            ' since initialize does not apply capabilities.
            aButtonView.modelChanged(Me, New Global.TelleLor.ButtonEventArgs(ButtonEventArgsReason.all))
            aButtonView.Visible = True

            'set description after initializing so that the textbox is centered appropriately
            aButtonView.description = "B" & i + 1

        Next i
        'create the pov 
        joyObj._POV = New POV8Way
        joyObj._RemapPOV2Analogs = New BooleanVal

        'create the view pov
        aPOVJoyView = New ViewPOV8Way
        ' Centered horizontally, 2 pixels from the top, and brought to the front so it draws over
        ' any button view it overlaps.
        aPOVJoyView.Location = New Point((Me.Width - aPOVJoyView.Width) / 2, 2)
        aPOVJoyView.initialize(joyObj._POV)
        Me.Controls.Add(aPOVJoyView)
        aPOVJoyView.BringToFront()

    End Sub

    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
            ' id 0 shows "Player 1", because + binds tighter than &.
            nameText = "Player " & id + 1
        End Set
    End Property
    Public Property nameText() As String
        Get
            Return LblName.Text
        End Get
        Set(ByVal value As String)
            LblName.Text = value
        End Set
    End Property
    Public Function POV() As POV8Way
        Return joyObj._POV
    End Function
    Public Function Buttons() As DigitalButton()
        Return joyObj._buttons
    End Function

    Public Function modelObjects() As Joystick10B1POVObjects
        Return joyObj
    End Function

    ''' <summary>
    ''' Exits while id is negative. Device arrays are indexed by player first. For logic, autofire
    ''' and activation, button j uses column j + 4, and activation columns 0 to 3 go to the POV;
    ''' buttonState uses j directly.
    ''' </summary>
    Public Sub refreshData(ByVal newDeserData As TelleLorDeserializeData)
        If id < 0 Then Exit Sub
        If newDeserData.config1Valid Then
            ' The remap flag is read only for players 0 and 1; any other id keeps the current
            ' value.
            If _id = 0 Then
                modelObjects()._RemapPOV2Analogs.value = newDeserData.mapP1POV2Analog
            End If
            If _id = 1 Then
                modelObjects()._RemapPOV2Analogs.value = newDeserData.mapP2POV2Analog
            End If
            ' Setting the check box fires its CheckedChanged handler, which writes the same value
            ' back to the model.
            Me.CheckBoxReMapPOV2Analog.Checked = modelObjects()._RemapPOV2Analogs.value
            Dim j As Integer
            For j = 0 To 10
                modelObjects()._buttons(j).logic = newDeserData.buttonLogic(id, j + 4)
                If j <> 10 Then
                    If newDeserData.buttonAutoFireEnabled(id, j + 4) Then
                        modelObjects()._buttons(j).mode = buttonModes.turbo
                    Else
                        modelObjects()._buttons(j).mode = buttonModes.normal
                    End If
                Else
                    ' For the last button, player-wide autofire wins and gives special, then the
                    ' button's own autofire gives turbo, otherwise normal; with both flags true
                    ' the result is special.
                    If newDeserData.autoFireEnabled(id) Then
                        modelObjects()._buttons(j).mode = buttonModes.special
                    ElseIf newDeserData.buttonAutoFireEnabled(id, j + 4) Then
                        modelObjects()._buttons(j).mode = buttonModes.turbo
                    Else
                        modelObjects()._buttons(j).mode = buttonModes.normal
                    End If
                End If
                ' Any state other than normalUnpressed counts as pressed.
                If newDeserData.buttonState(id, j) = buttonStates.normalUnpressed Then
                    modelObjects()._buttons(j).state = False
                Else
                    modelObjects()._buttons(j).state = True
                End If
            Next
            modelObjects()._POV.position = newDeserData.POVState(id)
        End If
        ' Activation is applied whether or not config1Valid holds.
        If newDeserData.config2Valid Then
            For i = 0 To 3
                joyObj._POV.setActivate(i, newDeserData.buttonJoysActivated(_id, i))
            Next
            For i = 0 To 10
                joyObj._buttons(i).setActivate(newDeserData.buttonJoysActivated(_id, (i + 4)))
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Needs config1Valid on both the old and the new data. Logic, state and POV position are
    ''' copied every time, but a mode is rewritten only when its autofire flags changed between the
    ''' two snapshots, so an unchanged flag leaves the button's current mode as it is.
    ''' </summary>
    Public Sub refreshSilentData(ByRef oldDeserData As TelleLorDeserializeData, ByRef newDeserData As TelleLorDeserializeData)
        If id < 0 Then Exit Sub
        If newDeserData.config1Valid And oldDeserData.config1Valid Then
            For j = 0 To 10
                modelObjects()._buttons(j).logic = newDeserData.buttonLogic(id, j + 4)
                If j <> 10 Then
                    If newDeserData.buttonAutoFireEnabled(id, j + 4) <> oldDeserData.buttonAutoFireEnabled(id, j + 4) Then
                        If newDeserData.buttonAutoFireEnabled(id, j + 4) Then
                            modelObjects()._buttons(j).mode = buttonModes.turbo
                        Else
                            modelObjects()._buttons(j).mode = buttonModes.normal
                        End If
                    End If
                Else
                    If (newDeserData.buttonAutoFireEnabled(id, j + 4) <> oldDeserData.buttonAutoFireEnabled(id, j + 4)) Or _
                     (newDeserData.autoFireEnabled(id) <> oldDeserData.autoFireEnabled(id)) Then
                        If newDeserData.autoFireEnabled(id) Then
                            modelObjects()._buttons(j).mode = buttonModes.special
                        ElseIf newDeserData.buttonAutoFireEnabled(id, j + 4) Then
                            modelObjects()._buttons(j).mode = buttonModes.turbo
                        Else
                            modelObjects()._buttons(j).mode = buttonModes.normal
                        End If
                    End If
                End If
                If newDeserData.buttonState(id, j) = buttonStates.normalUnpressed Then
                    modelObjects()._buttons(j).state = False
                Else
                    modelObjects()._buttons(j).state = True
                End If
            Next
            modelObjects()._POV.position = newDeserData.POVState(id)
        End If

    End Sub


    Private Sub CheckBoxReMapPOV2Analog_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxReMapPOV2Analog.CheckedChanged
        ' Keeps the model flag in step with the box, whether the user or refreshData changed it.
        modelObjects()._RemapPOV2Analogs.value = CheckBoxReMapPOV2Analog.Checked
    End Sub
End Class
