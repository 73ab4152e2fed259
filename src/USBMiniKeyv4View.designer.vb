<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBMiniKeyv4View
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckShiftMode = New System.Windows.Forms.CheckBox()
        Me.CheckShiftKey = New System.Windows.Forms.CheckBox()
        Me.CheckRG = New System.Windows.Forms.CheckBox()
        Me.CheckRA = New System.Windows.Forms.CheckBox()
        Me.CheckRS = New System.Windows.Forms.CheckBox()
        Me.CheckRC = New System.Windows.Forms.CheckBox()
        Me.CheckLG = New System.Windows.Forms.CheckBox()
        Me.CheckLA = New System.Windows.Forms.CheckBox()
        Me.CheckLS = New System.Windows.Forms.CheckBox()
        Me.CheckLC = New System.Windows.Forms.CheckBox()
        Me.ComboKeys = New System.Windows.Forms.ComboBox()
        Me.CheckActive = New System.Windows.Forms.CheckBox()
        Me.LblSelectButton = New System.Windows.Forms.Label()
        Me.ComboInputs = New System.Windows.Forms.ComboBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(53, 332)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "&Establecer Actuales"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(185, 332)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Valores de &Fábrica"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(326, 333)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(196, 23)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "&Volver a leer valores del dispositivo"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckShiftMode
        '
        Me.CheckShiftMode.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftMode.AutoSize = True
        Me.CheckShiftMode.Location = New System.Drawing.Point(186, 133)
        Me.CheckShiftMode.Name = "CheckShiftMode"
        Me.CheckShiftMode.Size = New System.Drawing.Size(78, 23)
        Me.CheckShiftMode.TabIndex = 41
        Me.CheckShiftMode.Text = "SHIFT Mode"
        Me.CheckShiftMode.UseVisualStyleBackColor = True
        '
        'CheckShiftKey
        '
        Me.CheckShiftKey.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftKey.AutoSize = True
        Me.CheckShiftKey.Location = New System.Drawing.Point(420, 98)
        Me.CheckShiftKey.Name = "CheckShiftKey"
        Me.CheckShiftKey.Size = New System.Drawing.Size(82, 23)
        Me.CheckShiftKey.TabIndex = 40
        Me.CheckShiftKey.Text = "SHIFT Button"
        Me.CheckShiftKey.UseVisualStyleBackColor = True
        '
        'CheckRG
        '
        Me.CheckRG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRG.AutoSize = True
        Me.CheckRG.Location = New System.Drawing.Point(420, 191)
        Me.CheckRG.Name = "CheckRG"
        Me.CheckRG.Size = New System.Drawing.Size(73, 23)
        Me.CheckRG.TabIndex = 37
        Me.CheckRG.Text = "Right GUI +"
        Me.CheckRG.UseVisualStyleBackColor = True
        '
        'CheckRA
        '
        Me.CheckRA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRA.AutoSize = True
        Me.CheckRA.Location = New System.Drawing.Point(346, 191)
        Me.CheckRA.Name = "CheckRA"
        Me.CheckRA.Size = New System.Drawing.Size(66, 23)
        Me.CheckRA.TabIndex = 36
        Me.CheckRA.Text = "Right Alt +"
        Me.CheckRA.UseVisualStyleBackColor = True
        '
        'CheckRS
        '
        Me.CheckRS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRS.AutoSize = True
        Me.CheckRS.Location = New System.Drawing.Point(263, 191)
        Me.CheckRS.Name = "CheckRS"
        Me.CheckRS.Size = New System.Drawing.Size(75, 23)
        Me.CheckRS.TabIndex = 35
        Me.CheckRS.Text = "Right Shift +"
        Me.CheckRS.UseVisualStyleBackColor = True
        '
        'CheckRC
        '
        Me.CheckRC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRC.AutoSize = True
        Me.CheckRC.Location = New System.Drawing.Point(186, 191)
        Me.CheckRC.Name = "CheckRC"
        Me.CheckRC.Size = New System.Drawing.Size(69, 23)
        Me.CheckRC.TabIndex = 34
        Me.CheckRC.Text = "Right Ctrl +"
        Me.CheckRC.UseVisualStyleBackColor = True
        '
        'CheckLG
        '
        Me.CheckLG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLG.AutoSize = True
        Me.CheckLG.Location = New System.Drawing.Point(420, 162)
        Me.CheckLG.Name = "CheckLG"
        Me.CheckLG.Size = New System.Drawing.Size(66, 23)
        Me.CheckLG.TabIndex = 33
        Me.CheckLG.Text = "Left GUI +"
        Me.CheckLG.UseVisualStyleBackColor = True
        '
        'CheckLA
        '
        Me.CheckLA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLA.AutoSize = True
        Me.CheckLA.Location = New System.Drawing.Point(346, 162)
        Me.CheckLA.Name = "CheckLA"
        Me.CheckLA.Size = New System.Drawing.Size(59, 23)
        Me.CheckLA.TabIndex = 32
        Me.CheckLA.Text = "Left Alt +"
        Me.CheckLA.UseVisualStyleBackColor = True
        '
        'CheckLS
        '
        Me.CheckLS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLS.AutoSize = True
        Me.CheckLS.Location = New System.Drawing.Point(263, 162)
        Me.CheckLS.Name = "CheckLS"
        Me.CheckLS.Size = New System.Drawing.Size(68, 23)
        Me.CheckLS.TabIndex = 31
        Me.CheckLS.Text = "Left Shift +"
        Me.CheckLS.UseVisualStyleBackColor = True
        '
        'CheckLC
        '
        Me.CheckLC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLC.AutoSize = True
        Me.CheckLC.Location = New System.Drawing.Point(186, 162)
        Me.CheckLC.Name = "CheckLC"
        Me.CheckLC.Size = New System.Drawing.Size(62, 23)
        Me.CheckLC.TabIndex = 30
        Me.CheckLC.Text = "Left Ctrl +"
        Me.CheckLC.UseVisualStyleBackColor = True
        '
        'ComboKeys
        '
        Me.ComboKeys.DisplayMember = "0"
        Me.ComboKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKeys.FormattingEnabled = True
        Me.ComboKeys.Location = New System.Drawing.Point(243, 220)
        Me.ComboKeys.Name = "ComboKeys"
        Me.ComboKeys.Size = New System.Drawing.Size(200, 21)
        Me.ComboKeys.TabIndex = 38
        '
        'CheckActive
        '
        Me.CheckActive.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckActive.AutoSize = True
        Me.CheckActive.FlatAppearance.CheckedBackColor = System.Drawing.Color.LightGreen
        Me.CheckActive.Location = New System.Drawing.Point(308, 133)
        Me.CheckActive.Name = "CheckActive"
        Me.CheckActive.Size = New System.Drawing.Size(62, 23)
        Me.CheckActive.TabIndex = 28
        Me.CheckActive.Text = "Activated"
        Me.CheckActive.UseVisualStyleBackColor = True
        Me.CheckActive.Visible = False
        '
        'LblSelectButton
        '
        Me.LblSelectButton.AutoSize = True
        Me.LblSelectButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblSelectButton.Location = New System.Drawing.Point(281, 84)
        Me.LblSelectButton.Name = "LblSelectButton"
        Me.LblSelectButton.Size = New System.Drawing.Size(98, 13)
        Me.LblSelectButton.TabIndex = 29
        Me.LblSelectButton.Text = "Select a button:"
        '
        'ComboInputs
        '
        Me.ComboInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboInputs.FormattingEnabled = True
        Me.ComboInputs.Items.AddRange(New Object() {"PLAYER1 UP", "PLAYER1 RIGHT", "PLAYER1 DOWN", "PLAYER1 LEFT", "PLAYER1 B1", "PLAYER1 B2", "PLAYER1 B3", "PLAYER1 B4", "PLAYER1 B5", "PLAYER1 B6", "PLAYER1 B7", "PLAYER1 B8", "PLAYER1 B9"})
        Me.ComboInputs.Location = New System.Drawing.Point(281, 100)
        Me.ComboInputs.Name = "ComboInputs"
        Me.ComboInputs.Size = New System.Drawing.Size(121, 21)
        Me.ComboInputs.TabIndex = 27
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Font = New System.Drawing.Font("Arial", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(14, 18)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(220, 51)
        Me.LblName.TabIndex = 26
        Me.LblName.Text = "Keyboard"
        '
        'USBMiniKeyv3View
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckShiftMode)
        Me.Controls.Add(Me.CheckShiftKey)
        Me.Controls.Add(Me.CheckRG)
        Me.Controls.Add(Me.CheckRA)
        Me.Controls.Add(Me.CheckRS)
        Me.Controls.Add(Me.CheckRC)
        Me.Controls.Add(Me.CheckLG)
        Me.Controls.Add(Me.CheckLA)
        Me.Controls.Add(Me.CheckLS)
        Me.Controls.Add(Me.CheckLC)
        Me.Controls.Add(Me.ComboKeys)
        Me.Controls.Add(Me.CheckActive)
        Me.Controls.Add(Me.LblSelectButton)
        Me.Controls.Add(Me.ComboInputs)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "USBMiniKeyv3View"
        Me.Size = New System.Drawing.Size(680, 373)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckShiftMode As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShiftKey As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLC As System.Windows.Forms.CheckBox
    Friend WithEvents ComboKeys As System.Windows.Forms.ComboBox
    Friend WithEvents CheckActive As System.Windows.Forms.CheckBox
    Friend WithEvents LblSelectButton As System.Windows.Forms.Label
    Friend WithEvents ComboInputs As System.Windows.Forms.ComboBox
    Friend WithEvents LblName As System.Windows.Forms.Label
End Class
