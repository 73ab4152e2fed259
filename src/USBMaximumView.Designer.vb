<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBMaximumView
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.ChkAxe1 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe2 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe3 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe4 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe5 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe6 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe7 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe8 = New System.Windows.Forms.CheckBox()
        Me.CheckMode = New System.Windows.Forms.CheckBox()
        Me.ChkPOVRemap = New System.Windows.Forms.CheckBox()
        Me.LblRotEncCount = New System.Windows.Forms.Label()
        Me.NumRotEncCount = New System.Windows.Forms.NumericUpDown()
        Me.LblRotEncInitialButton = New System.Windows.Forms.Label()
        Me.NumRotEncInitialButton = New System.Windows.Forms.NumericUpDown()
        Me.LblRotEncPressedLoops = New System.Windows.Forms.Label()
        Me.NumRotEncPressedLoops = New System.Windows.Forms.NumericUpDown()
        Me.LblRotEncUnpressedLoops = New System.Windows.Forms.Label()
        Me.NumRotEncUnpressedLoops = New System.Windows.Forms.NumericUpDown()
        Me.LblRotEncAntibounds = New System.Windows.Forms.Label()
        Me.NumRotEncAntibounds = New System.Windows.Forms.NumericUpDown()
        Me.LblRotEncMaxAccum = New System.Windows.Forms.Label()
        Me.NumRotEncMaxAccum = New System.Windows.Forms.NumericUpDown()
        CType(Me.NumRotEncCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRotEncInitialButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRotEncPressedLoops, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRotEncUnpressedLoops, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRotEncAntibounds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRotEncMaxAccum, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Location = New System.Drawing.Point(20, 12)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(39, 13)
        Me.LblVersion.TabIndex = 16
        Me.LblVersion.Text = "Version"
        '
        'ChkAxe1
        '
        Me.ChkAxe1.AutoSize = True
        Me.ChkAxe1.Location = New System.Drawing.Point(20, 40)
        Me.ChkAxe1.Name = "ChkAxe1"
        Me.ChkAxe1.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe1.TabIndex = 17
        Me.ChkAxe1.Text = "CheckBox1"
        Me.ChkAxe1.UseVisualStyleBackColor = True
        '
        'ChkAxe2
        '
        Me.ChkAxe2.AutoSize = True
        Me.ChkAxe2.Location = New System.Drawing.Point(20, 63)
        Me.ChkAxe2.Name = "ChkAxe2"
        Me.ChkAxe2.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe2.TabIndex = 18
        Me.ChkAxe2.Text = "CheckBox2"
        Me.ChkAxe2.UseVisualStyleBackColor = True
        '
        'ChkAxe3
        '
        Me.ChkAxe3.AutoSize = True
        Me.ChkAxe3.Location = New System.Drawing.Point(20, 86)
        Me.ChkAxe3.Name = "ChkAxe3"
        Me.ChkAxe3.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe3.TabIndex = 19
        Me.ChkAxe3.Text = "CheckBox3"
        Me.ChkAxe3.UseVisualStyleBackColor = True
        '
        'ChkAxe4
        '
        Me.ChkAxe4.AutoSize = True
        Me.ChkAxe4.Location = New System.Drawing.Point(20, 109)
        Me.ChkAxe4.Name = "ChkAxe4"
        Me.ChkAxe4.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe4.TabIndex = 20
        Me.ChkAxe4.Text = "CheckBox4"
        Me.ChkAxe4.UseVisualStyleBackColor = True
        '
        'ChkAxe5
        '
        Me.ChkAxe5.AutoSize = True
        Me.ChkAxe5.Location = New System.Drawing.Point(20, 132)
        Me.ChkAxe5.Name = "ChkAxe5"
        Me.ChkAxe5.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe5.TabIndex = 21
        Me.ChkAxe5.Text = "CheckBox5"
        Me.ChkAxe5.UseVisualStyleBackColor = True
        '
        'ChkAxe6
        '
        Me.ChkAxe6.AutoSize = True
        Me.ChkAxe6.Location = New System.Drawing.Point(20, 155)
        Me.ChkAxe6.Name = "ChkAxe6"
        Me.ChkAxe6.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe6.TabIndex = 22
        Me.ChkAxe6.Text = "CheckBox6"
        Me.ChkAxe6.UseVisualStyleBackColor = True
        '
        'ChkAxe7
        '
        Me.ChkAxe7.AutoSize = True
        Me.ChkAxe7.Location = New System.Drawing.Point(20, 178)
        Me.ChkAxe7.Name = "ChkAxe7"
        Me.ChkAxe7.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe7.TabIndex = 23
        Me.ChkAxe7.Text = "CheckBox7"
        Me.ChkAxe7.UseVisualStyleBackColor = True
        '
        'ChkAxe8
        '
        Me.ChkAxe8.AutoSize = True
        Me.ChkAxe8.Location = New System.Drawing.Point(20, 201)
        Me.ChkAxe8.Name = "ChkAxe8"
        Me.ChkAxe8.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe8.TabIndex = 24
        Me.ChkAxe8.Text = "CheckBox8"
        Me.ChkAxe8.UseVisualStyleBackColor = True
        '
        'CheckMode
        '
        Me.CheckMode.AutoSize = True
        Me.CheckMode.Location = New System.Drawing.Point(20, 240)
        Me.CheckMode.Name = "CheckMode"
        Me.CheckMode.Size = New System.Drawing.Size(81, 17)
        Me.CheckMode.TabIndex = 25
        Me.CheckMode.Text = "CheckMode"
        Me.CheckMode.UseVisualStyleBackColor = True
        '
        'ChkPOVRemap
        '
        Me.ChkPOVRemap.AutoSize = True
        Me.ChkPOVRemap.Location = New System.Drawing.Point(20, 263)
        Me.ChkPOVRemap.Name = "ChkPOVRemap"
        Me.ChkPOVRemap.Size = New System.Drawing.Size(81, 17)
        Me.ChkPOVRemap.TabIndex = 26
        Me.ChkPOVRemap.Text = "ChkPOVRemap"
        Me.ChkPOVRemap.UseVisualStyleBackColor = True
        '
        'LblRotEncCount
        '
        Me.LblRotEncCount.AutoSize = True
        Me.LblRotEncCount.Location = New System.Drawing.Point(170, 42)
        Me.LblRotEncCount.Name = "LblRotEncCount"
        Me.LblRotEncCount.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncCount.TabIndex = 27
        Me.LblRotEncCount.Text = "Label1"
        '
        'NumRotEncCount
        '
        Me.NumRotEncCount.Location = New System.Drawing.Point(335, 40)
        Me.NumRotEncCount.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncCount.Name = "NumRotEncCount"
        Me.NumRotEncCount.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncCount.TabIndex = 28
        '
        'LblRotEncInitialButton
        '
        Me.LblRotEncInitialButton.AutoSize = True
        Me.LblRotEncInitialButton.Location = New System.Drawing.Point(170, 70)
        Me.LblRotEncInitialButton.Name = "LblRotEncInitialButton"
        Me.LblRotEncInitialButton.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncInitialButton.TabIndex = 29
        Me.LblRotEncInitialButton.Text = "Label2"
        '
        'NumRotEncInitialButton
        '
        Me.NumRotEncInitialButton.Location = New System.Drawing.Point(335, 68)
        Me.NumRotEncInitialButton.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncInitialButton.Name = "NumRotEncInitialButton"
        Me.NumRotEncInitialButton.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncInitialButton.TabIndex = 30
        '
        'LblRotEncPressedLoops
        '
        Me.LblRotEncPressedLoops.AutoSize = True
        Me.LblRotEncPressedLoops.Location = New System.Drawing.Point(170, 98)
        Me.LblRotEncPressedLoops.Name = "LblRotEncPressedLoops"
        Me.LblRotEncPressedLoops.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncPressedLoops.TabIndex = 31
        Me.LblRotEncPressedLoops.Text = "Label3"
        '
        'NumRotEncPressedLoops
        '
        Me.NumRotEncPressedLoops.Location = New System.Drawing.Point(335, 96)
        Me.NumRotEncPressedLoops.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncPressedLoops.Name = "NumRotEncPressedLoops"
        Me.NumRotEncPressedLoops.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncPressedLoops.TabIndex = 32
        '
        'LblRotEncUnpressedLoops
        '
        Me.LblRotEncUnpressedLoops.AutoSize = True
        Me.LblRotEncUnpressedLoops.Location = New System.Drawing.Point(170, 126)
        Me.LblRotEncUnpressedLoops.Name = "LblRotEncUnpressedLoops"
        Me.LblRotEncUnpressedLoops.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncUnpressedLoops.TabIndex = 33
        Me.LblRotEncUnpressedLoops.Text = "Label4"
        '
        'NumRotEncUnpressedLoops
        '
        Me.NumRotEncUnpressedLoops.Location = New System.Drawing.Point(335, 124)
        Me.NumRotEncUnpressedLoops.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncUnpressedLoops.Name = "NumRotEncUnpressedLoops"
        Me.NumRotEncUnpressedLoops.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncUnpressedLoops.TabIndex = 34
        '
        'LblRotEncAntibounds
        '
        Me.LblRotEncAntibounds.AutoSize = True
        Me.LblRotEncAntibounds.Location = New System.Drawing.Point(170, 154)
        Me.LblRotEncAntibounds.Name = "LblRotEncAntibounds"
        Me.LblRotEncAntibounds.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncAntibounds.TabIndex = 35
        Me.LblRotEncAntibounds.Text = "Label5"
        '
        'NumRotEncAntibounds
        '
        Me.NumRotEncAntibounds.Location = New System.Drawing.Point(335, 152)
        Me.NumRotEncAntibounds.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncAntibounds.Name = "NumRotEncAntibounds"
        Me.NumRotEncAntibounds.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncAntibounds.TabIndex = 36
        '
        'LblRotEncMaxAccum
        '
        Me.LblRotEncMaxAccum.AutoSize = True
        Me.LblRotEncMaxAccum.Location = New System.Drawing.Point(170, 182)
        Me.LblRotEncMaxAccum.Name = "LblRotEncMaxAccum"
        Me.LblRotEncMaxAccum.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncMaxAccum.TabIndex = 37
        Me.LblRotEncMaxAccum.Text = "Label6"
        '
        'NumRotEncMaxAccum
        '
        Me.NumRotEncMaxAccum.Location = New System.Drawing.Point(335, 180)
        Me.NumRotEncMaxAccum.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncMaxAccum.Name = "NumRotEncMaxAccum"
        Me.NumRotEncMaxAccum.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncMaxAccum.TabIndex = 38
        '
        'USBMaximumView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NumRotEncMaxAccum)
        Me.Controls.Add(Me.LblRotEncMaxAccum)
        Me.Controls.Add(Me.NumRotEncAntibounds)
        Me.Controls.Add(Me.LblRotEncAntibounds)
        Me.Controls.Add(Me.NumRotEncUnpressedLoops)
        Me.Controls.Add(Me.LblRotEncUnpressedLoops)
        Me.Controls.Add(Me.NumRotEncPressedLoops)
        Me.Controls.Add(Me.LblRotEncPressedLoops)
        Me.Controls.Add(Me.NumRotEncInitialButton)
        Me.Controls.Add(Me.LblRotEncInitialButton)
        Me.Controls.Add(Me.NumRotEncCount)
        Me.Controls.Add(Me.LblRotEncCount)
        Me.Controls.Add(Me.ChkPOVRemap)
        Me.Controls.Add(Me.CheckMode)
        Me.Controls.Add(Me.ChkAxe8)
        Me.Controls.Add(Me.ChkAxe7)
        Me.Controls.Add(Me.ChkAxe6)
        Me.Controls.Add(Me.ChkAxe5)
        Me.Controls.Add(Me.ChkAxe4)
        Me.Controls.Add(Me.ChkAxe3)
        Me.Controls.Add(Me.ChkAxe2)
        Me.Controls.Add(Me.ChkAxe1)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "USBMaximumView"
        Me.Size = New System.Drawing.Size(680, 373)
        CType(Me.NumRotEncCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRotEncInitialButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRotEncPressedLoops, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRotEncUnpressedLoops, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRotEncAntibounds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRotEncMaxAccum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents ChkAxe1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMode As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPOVRemap As System.Windows.Forms.CheckBox
    Friend WithEvents LblRotEncCount As System.Windows.Forms.Label
    Friend WithEvents NumRotEncCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblRotEncInitialButton As System.Windows.Forms.Label
    Friend WithEvents NumRotEncInitialButton As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblRotEncPressedLoops As System.Windows.Forms.Label
    Friend WithEvents NumRotEncPressedLoops As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblRotEncUnpressedLoops As System.Windows.Forms.Label
    Friend WithEvents NumRotEncUnpressedLoops As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblRotEncAntibounds As System.Windows.Forms.Label
    Friend WithEvents NumRotEncAntibounds As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblRotEncMaxAccum As System.Windows.Forms.Label
    Friend WithEvents NumRotEncMaxAccum As System.Windows.Forms.NumericUpDown

End Class
