<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewKeyboardPlus
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblName = New System.Windows.Forms.Label()
        Me.ComboInputs = New System.Windows.Forms.ComboBox()
        Me.LblSelectButton = New System.Windows.Forms.Label()
        Me.CheckActive = New System.Windows.Forms.CheckBox()
        Me.ComboKeys = New System.Windows.Forms.ComboBox()
        Me.CheckLC = New System.Windows.Forms.CheckBox()
        Me.CheckLS = New System.Windows.Forms.CheckBox()
        Me.CheckLA = New System.Windows.Forms.CheckBox()
        Me.CheckLG = New System.Windows.Forms.CheckBox()
        Me.CheckRC = New System.Windows.Forms.CheckBox()
        Me.CheckRS = New System.Windows.Forms.CheckBox()
        Me.CheckRA = New System.Windows.Forms.CheckBox()
        Me.CheckRG = New System.Windows.Forms.CheckBox()
        Me.ButtonToggleMode = New System.Windows.Forms.Button()
        Me.CheckShiftKey = New System.Windows.Forms.CheckBox()
        Me.CheckShiftMode = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Font = New System.Drawing.Font("Arial", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(-9, -1)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(220, 51)
        Me.LblName.TabIndex = 0
        Me.LblName.Text = "Keyboard"
        '
        'ComboInputs
        '
        Me.ComboInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboInputs.FormattingEnabled = True
        Me.ComboInputs.Items.AddRange(New Object() {"PLAYER1 UP", "PLAYER1 RIGHT", "PLAYER1 DOWN", "PLAYER1 LEFT", "PLAYER1 B1", "PLAYER1 B2", "PLAYER1 B3", "PLAYER1 B4", "PLAYER1 B5", "PLAYER1 B6", "PLAYER1 B7", "PLAYER1 B8", "PLAYER1 B9", "PLAYER1 B10", "PLAYER1 B11", "PLAYER2 UP", "PLAYER2 RIGHT", "PLAYER2 DOWN", "PLAYER2 LEFT", "PLAYER2 B1", "PLAYER2 B2", "PLAYER2 B3", "PLAYER2 B4", "PLAYER2 B5", "PLAYER2 B6", "PLAYER2 B7", "PLAYER2 B8", "PLAYER2 B9", "PLAYER2 B10", "PLAYER2 B11"})
        Me.ComboInputs.Location = New System.Drawing.Point(258, 81)
        Me.ComboInputs.Name = "ComboInputs"
        Me.ComboInputs.Size = New System.Drawing.Size(121, 21)
        Me.ComboInputs.TabIndex = 12
        '
        'LblSelectButton
        '
        Me.LblSelectButton.AutoSize = True
        Me.LblSelectButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblSelectButton.Location = New System.Drawing.Point(258, 65)
        Me.LblSelectButton.Name = "LblSelectButton"
        Me.LblSelectButton.Size = New System.Drawing.Size(98, 13)
        Me.LblSelectButton.TabIndex = 13
        Me.LblSelectButton.Text = "Select a button:"
        '
        'CheckActive
        '
        Me.CheckActive.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckActive.AutoSize = True
        Me.CheckActive.FlatAppearance.CheckedBackColor = System.Drawing.Color.LightGreen
        Me.CheckActive.Location = New System.Drawing.Point(285, 114)
        Me.CheckActive.Name = "CheckActive"
        Me.CheckActive.Size = New System.Drawing.Size(62, 23)
        Me.CheckActive.TabIndex = 13
        Me.CheckActive.Text = "Activated"
        Me.CheckActive.UseVisualStyleBackColor = True
        '
        'ComboKeys
        '
        Me.ComboKeys.DisplayMember = "0"
        Me.ComboKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKeys.FormattingEnabled = True
        Me.ComboKeys.Location = New System.Drawing.Point(220, 201)
        Me.ComboKeys.Name = "ComboKeys"
        Me.ComboKeys.Size = New System.Drawing.Size(200, 21)
        Me.ComboKeys.TabIndex = 22
        '
        'CheckLC
        '
        Me.CheckLC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLC.AutoSize = True
        Me.CheckLC.Location = New System.Drawing.Point(163, 143)
        Me.CheckLC.Name = "CheckLC"
        Me.CheckLC.Size = New System.Drawing.Size(62, 23)
        Me.CheckLC.TabIndex = 14
        Me.CheckLC.Text = "Left Ctrl +"
        Me.CheckLC.UseVisualStyleBackColor = True
        '
        'CheckLS
        '
        Me.CheckLS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLS.AutoSize = True
        Me.CheckLS.Location = New System.Drawing.Point(240, 143)
        Me.CheckLS.Name = "CheckLS"
        Me.CheckLS.Size = New System.Drawing.Size(68, 23)
        Me.CheckLS.TabIndex = 15
        Me.CheckLS.Text = "Left Shift +"
        Me.CheckLS.UseVisualStyleBackColor = True
        '
        'CheckLA
        '
        Me.CheckLA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLA.AutoSize = True
        Me.CheckLA.Location = New System.Drawing.Point(323, 143)
        Me.CheckLA.Name = "CheckLA"
        Me.CheckLA.Size = New System.Drawing.Size(59, 23)
        Me.CheckLA.TabIndex = 16
        Me.CheckLA.Text = "Left Alt +"
        Me.CheckLA.UseVisualStyleBackColor = True
        '
        'CheckLG
        '
        Me.CheckLG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLG.AutoSize = True
        Me.CheckLG.Location = New System.Drawing.Point(397, 143)
        Me.CheckLG.Name = "CheckLG"
        Me.CheckLG.Size = New System.Drawing.Size(66, 23)
        Me.CheckLG.TabIndex = 17
        Me.CheckLG.Text = "Left GUI +"
        Me.CheckLG.UseVisualStyleBackColor = True
        '
        'CheckRC
        '
        Me.CheckRC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRC.AutoSize = True
        Me.CheckRC.Location = New System.Drawing.Point(163, 172)
        Me.CheckRC.Name = "CheckRC"
        Me.CheckRC.Size = New System.Drawing.Size(69, 23)
        Me.CheckRC.TabIndex = 18
        Me.CheckRC.Text = "Right Ctrl +"
        Me.CheckRC.UseVisualStyleBackColor = True
        '
        'CheckRS
        '
        Me.CheckRS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRS.AutoSize = True
        Me.CheckRS.Location = New System.Drawing.Point(240, 172)
        Me.CheckRS.Name = "CheckRS"
        Me.CheckRS.Size = New System.Drawing.Size(75, 23)
        Me.CheckRS.TabIndex = 19
        Me.CheckRS.Text = "Right Shift +"
        Me.CheckRS.UseVisualStyleBackColor = True
        '
        'CheckRA
        '
        Me.CheckRA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRA.AutoSize = True
        Me.CheckRA.Location = New System.Drawing.Point(323, 172)
        Me.CheckRA.Name = "CheckRA"
        Me.CheckRA.Size = New System.Drawing.Size(66, 23)
        Me.CheckRA.TabIndex = 20
        Me.CheckRA.Text = "Right Alt +"
        Me.CheckRA.UseVisualStyleBackColor = True
        '
        'CheckRG
        '
        Me.CheckRG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRG.AutoSize = True
        Me.CheckRG.Location = New System.Drawing.Point(397, 172)
        Me.CheckRG.Name = "CheckRG"
        Me.CheckRG.Size = New System.Drawing.Size(73, 23)
        Me.CheckRG.TabIndex = 21
        Me.CheckRG.Text = "Right GUI +"
        Me.CheckRG.UseVisualStyleBackColor = True
        '
        'ButtonToggleMode
        '
        Me.ButtonToggleMode.AutoSize = True
        Me.ButtonToggleMode.Location = New System.Drawing.Point(285, 13)
        Me.ButtonToggleMode.Name = "ButtonToggleMode"
        Me.ButtonToggleMode.Size = New System.Drawing.Size(194, 42)
        Me.ButtonToggleMode.TabIndex = 23
        Me.ButtonToggleMode.UseVisualStyleBackColor = True
        '
        'CheckShiftKey
        '
        Me.CheckShiftKey.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftKey.AutoSize = True
        Me.CheckShiftKey.Location = New System.Drawing.Point(397, 79)
        Me.CheckShiftKey.Name = "CheckShiftKey"
        Me.CheckShiftKey.Size = New System.Drawing.Size(82, 23)
        Me.CheckShiftKey.TabIndex = 24
        Me.CheckShiftKey.Text = "SHIFT Button"
        Me.CheckShiftKey.UseVisualStyleBackColor = True
        '
        'CheckShiftMode
        '
        Me.CheckShiftMode.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftMode.AutoSize = True
        Me.CheckShiftMode.Location = New System.Drawing.Point(163, 114)
        Me.CheckShiftMode.Name = "CheckShiftMode"
        Me.CheckShiftMode.Size = New System.Drawing.Size(78, 23)
        Me.CheckShiftMode.TabIndex = 25
        Me.CheckShiftMode.Text = "SHIFT Mode"
        Me.CheckShiftMode.UseVisualStyleBackColor = True
        '
        'ViewKeyboardPlus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckShiftMode)
        Me.Controls.Add(Me.CheckShiftKey)
        Me.Controls.Add(Me.ButtonToggleMode)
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
        Me.Name = "ViewKeyboardPlus"
        Me.Size = New System.Drawing.Size(643, 280)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents ComboInputs As System.Windows.Forms.ComboBox
    Friend WithEvents LblSelectButton As System.Windows.Forms.Label
    Friend WithEvents CheckActive As System.Windows.Forms.CheckBox
    Friend WithEvents ComboKeys As System.Windows.Forms.ComboBox
    Friend WithEvents CheckLC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRG As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonToggleMode As System.Windows.Forms.Button
    Friend WithEvents CheckShiftKey As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShiftMode As System.Windows.Forms.CheckBox

End Class
