<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConfigPuzzlePlusSL
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ChkNANC = New System.Windows.Forms.CheckBox()
        Me.ChkJoystick = New System.Windows.Forms.CheckBox()
        Me.ChkKeyboard = New System.Windows.Forms.CheckBox()
        Me.ChkWakeUp = New System.Windows.Forms.CheckBox()
        Me.ChkAutofire = New System.Windows.Forms.CheckBox()
        Me.ChkShiftKey = New System.Windows.Forms.CheckBox()
        Me.LblKey = New System.Windows.Forms.Label()
        Me.ComboKeys = New System.Windows.Forms.ComboBox()
        Me.ListModifiers = New System.Windows.Forms.CheckedListBox()
        Me.LblShiftKey = New System.Windows.Forms.Label()
        Me.ComboShiftKeys = New System.Windows.Forms.ComboBox()
        Me.ListShiftModifiers = New System.Windows.Forms.CheckedListBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ChkNANC
        '
        Me.ChkNANC.Location = New System.Drawing.Point(12, 12)
        Me.ChkNANC.Name = "ChkNANC"
        Me.ChkNANC.Size = New System.Drawing.Size(180, 24)
        Me.ChkNANC.TabIndex = 0
        Me.ChkNANC.Text = "NC"
        Me.ChkNANC.UseVisualStyleBackColor = True
        '
        'ChkJoystick
        '
        Me.ChkJoystick.Location = New System.Drawing.Point(12, 42)
        Me.ChkJoystick.Name = "ChkJoystick"
        Me.ChkJoystick.Size = New System.Drawing.Size(180, 24)
        Me.ChkJoystick.TabIndex = 1
        Me.ChkJoystick.Text = "Joystick"
        Me.ChkJoystick.UseVisualStyleBackColor = True
        '
        'ChkKeyboard
        '
        Me.ChkKeyboard.Location = New System.Drawing.Point(12, 72)
        Me.ChkKeyboard.Name = "ChkKeyboard"
        Me.ChkKeyboard.Size = New System.Drawing.Size(180, 24)
        Me.ChkKeyboard.TabIndex = 2
        Me.ChkKeyboard.Text = "Teclado"
        Me.ChkKeyboard.UseVisualStyleBackColor = True
        '
        'ChkWakeUp
        '
        Me.ChkWakeUp.Location = New System.Drawing.Point(12, 102)
        Me.ChkWakeUp.Name = "ChkWakeUp"
        Me.ChkWakeUp.Size = New System.Drawing.Size(180, 24)
        Me.ChkWakeUp.TabIndex = 3
        Me.ChkWakeUp.Text = "Despertar"
        Me.ChkWakeUp.UseVisualStyleBackColor = True
        '
        'ChkAutofire
        '
        Me.ChkAutofire.Location = New System.Drawing.Point(12, 132)
        Me.ChkAutofire.Name = "ChkAutofire"
        Me.ChkAutofire.Size = New System.Drawing.Size(180, 24)
        Me.ChkAutofire.TabIndex = 4
        Me.ChkAutofire.Text = "Autodisparo"
        Me.ChkAutofire.UseVisualStyleBackColor = True
        '
        'ChkShiftKey
        '
        Me.ChkShiftKey.Location = New System.Drawing.Point(12, 162)
        Me.ChkShiftKey.Name = "ChkShiftKey"
        Me.ChkShiftKey.Size = New System.Drawing.Size(180, 24)
        Me.ChkShiftKey.TabIndex = 5
        Me.ChkShiftKey.Text = "Botón SHIFT"
        Me.ChkShiftKey.UseVisualStyleBackColor = True
        '
        'LblKey
        '
        Me.LblKey.AutoSize = True
        Me.LblKey.Location = New System.Drawing.Point(200, 12)
        Me.LblKey.Name = "LblKey"
        Me.LblKey.Size = New System.Drawing.Size(37, 13)
        Me.LblKey.TabIndex = 6
        Me.LblKey.Text = "Tecla:"
        '
        'ComboKeys
        '
        Me.ComboKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKeys.FormattingEnabled = True
        Me.ComboKeys.Location = New System.Drawing.Point(200, 30)
        Me.ComboKeys.Name = "ComboKeys"
        Me.ComboKeys.Size = New System.Drawing.Size(190, 21)
        Me.ComboKeys.TabIndex = 7
        '
        'ListModifiers
        '
        Me.ListModifiers.CheckOnClick = True
        Me.ListModifiers.FormattingEnabled = True
        Me.ListModifiers.Items.AddRange(New Object() {"Left Ctrl +", "Left Shift +", "Left Alt +", "Left GUI +", "Right Ctrl +", "Right Shift +", "Right Alt +", "Right GUI +"})
        Me.ListModifiers.Location = New System.Drawing.Point(200, 57)
        Me.ListModifiers.Name = "ListModifiers"
        Me.ListModifiers.Size = New System.Drawing.Size(190, 124)
        Me.ListModifiers.TabIndex = 8
        '
        'LblShiftKey
        '
        Me.LblShiftKey.AutoSize = True
        Me.LblShiftKey.Location = New System.Drawing.Point(400, 12)
        Me.LblShiftKey.Name = "LblShiftKey"
        Me.LblShiftKey.Size = New System.Drawing.Size(87, 13)
        Me.LblShiftKey.TabIndex = 9
        Me.LblShiftKey.Text = "Tecla con SHIFT:"
        '
        'ComboShiftKeys
        '
        Me.ComboShiftKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboShiftKeys.FormattingEnabled = True
        Me.ComboShiftKeys.Location = New System.Drawing.Point(400, 30)
        Me.ComboShiftKeys.Name = "ComboShiftKeys"
        Me.ComboShiftKeys.Size = New System.Drawing.Size(190, 21)
        Me.ComboShiftKeys.TabIndex = 10
        '
        'ListShiftModifiers
        '
        Me.ListShiftModifiers.CheckOnClick = True
        Me.ListShiftModifiers.FormattingEnabled = True
        Me.ListShiftModifiers.Items.AddRange(New Object() {"Left Ctrl +", "Left Shift +", "Left Alt +", "Left GUI +", "Right Ctrl +", "Right Shift +", "Right Alt +", "Right GUI +"})
        Me.ListShiftModifiers.Location = New System.Drawing.Point(400, 57)
        Me.ListShiftModifiers.Name = "ListShiftModifiers"
        Me.ListShiftModifiers.Size = New System.Drawing.Size(190, 124)
        Me.ListShiftModifiers.TabIndex = 11
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(400, 196)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(92, 23)
        Me.BtnOK.TabIndex = 12
        Me.BtnOK.Text = "&Aceptar"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(498, 196)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(92, 23)
        Me.BtnCancel.TabIndex = 13
        Me.BtnCancel.Text = "&Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormConfigPuzzlePlusSL
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(602, 231)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.ListShiftModifiers)
        Me.Controls.Add(Me.ComboShiftKeys)
        Me.Controls.Add(Me.LblShiftKey)
        Me.Controls.Add(Me.ListModifiers)
        Me.Controls.Add(Me.ComboKeys)
        Me.Controls.Add(Me.LblKey)
        Me.Controls.Add(Me.ChkShiftKey)
        Me.Controls.Add(Me.ChkAutofire)
        Me.Controls.Add(Me.ChkWakeUp)
        Me.Controls.Add(Me.ChkKeyboard)
        Me.Controls.Add(Me.ChkJoystick)
        Me.Controls.Add(Me.ChkNANC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConfigPuzzlePlusSL"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Botón"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkNANC As System.Windows.Forms.CheckBox
    Friend WithEvents ChkJoystick As System.Windows.Forms.CheckBox
    Friend WithEvents ChkKeyboard As System.Windows.Forms.CheckBox
    Friend WithEvents ChkWakeUp As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutofire As System.Windows.Forms.CheckBox
    Friend WithEvents ChkShiftKey As System.Windows.Forms.CheckBox
    Friend WithEvents LblKey As System.Windows.Forms.Label
    Friend WithEvents ComboKeys As System.Windows.Forms.ComboBox
    Friend WithEvents ListModifiers As System.Windows.Forms.CheckedListBox
    Friend WithEvents LblShiftKey As System.Windows.Forms.Label
    Friend WithEvents ComboShiftKeys As System.Windows.Forms.ComboBox
    Friend WithEvents ListShiftModifiers As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

End Class
