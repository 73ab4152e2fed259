<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TelleLor2PATSAMView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TelleLor2PATSAMView))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PBProduct = New System.Windows.Forms.PictureBox()
        Me.CJ2Enabled = New System.Windows.Forms.CheckBox()
        Me.CJ1Enabled = New System.Windows.Forms.CheckBox()
        Me.CKbdEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkPOV2 = New System.Windows.Forms.CheckBox()
        Me.ChkPOV1 = New System.Windows.Forms.CheckBox()
        Me.CmbDebouncing = New System.Windows.Forms.ComboBox()
        Me.LblDebouncing = New System.Windows.Forms.Label()
        Me.BtnError = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        CType(Me.PBProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(27, 347)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "&Establecer Actuales"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(256, 347)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Valores de &Fábrica"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(463, 347)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(196, 23)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "&Volver a leer valores del dispositivo"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'PBProduct
        '
        Me.PBProduct.BackColor = System.Drawing.Color.Transparent
        Me.PBProduct.Image = CType(resources.GetObject("PBProduct.Image"), System.Drawing.Image)
        Me.PBProduct.Location = New System.Drawing.Point(53, 52)
        Me.PBProduct.Name = "PBProduct"
        Me.PBProduct.Size = New System.Drawing.Size(606, 232)
        Me.PBProduct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBProduct.TabIndex = 16
        Me.PBProduct.TabStop = False
        '
        'CJ2Enabled
        '
        Me.CJ2Enabled.Appearance = System.Windows.Forms.Appearance.Button
        Me.CJ2Enabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CJ2Enabled.Location = New System.Drawing.Point(3, 22)
        Me.CJ2Enabled.Name = "CJ2Enabled"
        Me.CJ2Enabled.Size = New System.Drawing.Size(114, 24)
        Me.CJ2Enabled.TabIndex = 20
        Me.CJ2Enabled.Text = "Joystick 2 Enabled"
        Me.CJ2Enabled.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CJ2Enabled.UseVisualStyleBackColor = True
        '
        'CJ1Enabled
        '
        Me.CJ1Enabled.Appearance = System.Windows.Forms.Appearance.Button
        Me.CJ1Enabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CJ1Enabled.Location = New System.Drawing.Point(3, 290)
        Me.CJ1Enabled.Name = "CJ1Enabled"
        Me.CJ1Enabled.Size = New System.Drawing.Size(114, 24)
        Me.CJ1Enabled.TabIndex = 21
        Me.CJ1Enabled.Text = "Joystick 1 Enabled"
        Me.CJ1Enabled.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CJ1Enabled.UseVisualStyleBackColor = True
        '
        'CKbdEnabled
        '
        Me.CKbdEnabled.Appearance = System.Windows.Forms.Appearance.Button
        Me.CKbdEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CKbdEnabled.Location = New System.Drawing.Point(3, 147)
        Me.CKbdEnabled.Name = "CKbdEnabled"
        Me.CKbdEnabled.Size = New System.Drawing.Size(89, 42)
        Me.CKbdEnabled.TabIndex = 22
        Me.CKbdEnabled.Text = "Keyboard Enabled"
        Me.CKbdEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CKbdEnabled.UseVisualStyleBackColor = True
        '
        'ChkPOV2
        '
        Me.ChkPOV2.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkPOV2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkPOV2.Location = New System.Drawing.Point(180, 3)
        Me.ChkPOV2.Name = "ChkPOV2"
        Me.ChkPOV2.Size = New System.Drawing.Size(110, 43)
        Me.ChkPOV2.TabIndex = 23
        Me.ChkPOV2.Text = "Map POV2 to Analog"
        Me.ChkPOV2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkPOV2.UseVisualStyleBackColor = True
        '
        'ChkPOV1
        '
        Me.ChkPOV1.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkPOV1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkPOV1.Location = New System.Drawing.Point(180, 290)
        Me.ChkPOV1.Name = "ChkPOV1"
        Me.ChkPOV1.Size = New System.Drawing.Size(110, 43)
        Me.ChkPOV1.TabIndex = 24
        Me.ChkPOV1.Text = "Map POV1 to Analog"
        Me.ChkPOV1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkPOV1.UseVisualStyleBackColor = True
        '
        'CmbDebouncing
        '
        Me.CmbDebouncing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDebouncing.FormattingEnabled = True
        Me.CmbDebouncing.Location = New System.Drawing.Point(568, 15)
        Me.CmbDebouncing.Name = "CmbDebouncing"
        Me.CmbDebouncing.Size = New System.Drawing.Size(91, 21)
        Me.CmbDebouncing.TabIndex = 25
        '
        'LblDebouncing
        '
        Me.LblDebouncing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDebouncing.AutoSize = True
        Me.LblDebouncing.Location = New System.Drawing.Point(494, 18)
        Me.LblDebouncing.Name = "LblDebouncing"
        Me.LblDebouncing.Size = New System.Drawing.Size(68, 13)
        Me.LblDebouncing.TabIndex = 26
        Me.LblDebouncing.Text = "Debouncing:"
        '
        'BtnError
        '
        Me.BtnError.BackColor = System.Drawing.Color.White
        Me.BtnError.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnError.Location = New System.Drawing.Point(665, 354)
        Me.BtnError.Name = "BtnError"
        Me.BtnError.Size = New System.Drawing.Size(8, 8)
        Me.BtnError.TabIndex = 27
        Me.BtnError.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(180, 336)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 34)
        Me.Button4.TabIndex = 28
        Me.Button4.Text = "Custom Config"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(307, 7)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(59, 34)
        Me.Button5.TabIndex = 29
        Me.Button5.Text = "Enter Bootloader"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TelleLor2PATSAMView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.BtnError)
        Me.Controls.Add(Me.LblDebouncing)
        Me.Controls.Add(Me.CmbDebouncing)
        Me.Controls.Add(Me.ChkPOV1)
        Me.Controls.Add(Me.ChkPOV2)
        Me.Controls.Add(Me.CKbdEnabled)
        Me.Controls.Add(Me.CJ1Enabled)
        Me.Controls.Add(Me.CJ2Enabled)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PBProduct)
        Me.Name = "TelleLor2PATSAMView"
        Me.Size = New System.Drawing.Size(680, 373)
        CType(Me.PBProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PBProduct As System.Windows.Forms.PictureBox
    Friend WithEvents CJ2Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents CJ1Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents CKbdEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPOV2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPOV1 As System.Windows.Forms.CheckBox
    Friend WithEvents CmbDebouncing As System.Windows.Forms.ComboBox
    Friend WithEvents LblDebouncing As System.Windows.Forms.Label
    Friend WithEvents BtnError As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button

End Class
