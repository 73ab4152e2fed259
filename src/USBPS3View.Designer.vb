<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBPS3View
	Inherits System.Windows.Forms.UserControl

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
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.Button3 = New System.Windows.Forms.Button()
		Me.LblName = New System.Windows.Forms.Label()
		Me.ChkAxe1 = New System.Windows.Forms.CheckBox()
		Me.ChkAxe2 = New System.Windows.Forms.CheckBox()
		Me.ChkAxe3 = New System.Windows.Forms.CheckBox()
		Me.ChkAxe4 = New System.Windows.Forms.CheckBox()
		Me.ComboBox1 = New System.Windows.Forms.ComboBox()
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
		'LblName
		'
		Me.LblName.AutoSize = True
		Me.LblName.BackColor = System.Drawing.SystemColors.Control
		Me.LblName.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblName.Location = New System.Drawing.Point(27, 39)
		Me.LblName.Name = "LblName"
		Me.LblName.Size = New System.Drawing.Size(301, 32)
		Me.LblName.TabIndex = 37
		Me.LblName.Text = "Playstation 3 Joystick"
		'
		'ChkAxe1
		'
		Me.ChkAxe1.AutoSize = True
		Me.ChkAxe1.Location = New System.Drawing.Point(239, 98)
		Me.ChkAxe1.Name = "ChkAxe1"
		Me.ChkAxe1.Size = New System.Drawing.Size(33, 17)
		Me.ChkAxe1.TabIndex = 38
		Me.ChkAxe1.Text = "X"
		Me.ChkAxe1.UseVisualStyleBackColor = True
		'
		'ChkAxe2
		'
		Me.ChkAxe2.AutoSize = True
		Me.ChkAxe2.Location = New System.Drawing.Point(239, 121)
		Me.ChkAxe2.Name = "ChkAxe2"
		Me.ChkAxe2.Size = New System.Drawing.Size(33, 17)
		Me.ChkAxe2.TabIndex = 39
		Me.ChkAxe2.Text = "Y"
		Me.ChkAxe2.UseVisualStyleBackColor = True
		'
		'ChkAxe3
		'
		Me.ChkAxe3.AutoSize = True
		Me.ChkAxe3.Location = New System.Drawing.Point(239, 144)
		Me.ChkAxe3.Name = "ChkAxe3"
		Me.ChkAxe3.Size = New System.Drawing.Size(33, 17)
		Me.ChkAxe3.TabIndex = 40
		Me.ChkAxe3.Text = "Z"
		Me.ChkAxe3.UseVisualStyleBackColor = True
		'
		'ChkAxe4
		'
		Me.ChkAxe4.AutoSize = True
		Me.ChkAxe4.Location = New System.Drawing.Point(239, 167)
		Me.ChkAxe4.Name = "ChkAxe4"
		Me.ChkAxe4.Size = New System.Drawing.Size(36, 17)
		Me.ChkAxe4.TabIndex = 41
		Me.ChkAxe4.Text = "rZ"
		Me.ChkAxe4.UseVisualStyleBackColor = True
		'
		'ComboBox1
		'
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.FormattingEnabled = True
		Me.ComboBox1.Location = New System.Drawing.Point(239, 206)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(283, 21)
		Me.ComboBox1.TabIndex = 42
		'
		'USBPS3View
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.ComboBox1)
		Me.Controls.Add(Me.ChkAxe4)
		Me.Controls.Add(Me.ChkAxe3)
		Me.Controls.Add(Me.ChkAxe2)
		Me.Controls.Add(Me.ChkAxe1)
		Me.Controls.Add(Me.LblName)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button1)
		Me.Name = "USBPS3View"
		Me.Size = New System.Drawing.Size(680, 373)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents LblName As System.Windows.Forms.Label
	Friend WithEvents ChkAxe1 As System.Windows.Forms.CheckBox
	Friend WithEvents ChkAxe2 As System.Windows.Forms.CheckBox
	Friend WithEvents ChkAxe3 As System.Windows.Forms.CheckBox
	Friend WithEvents ChkAxe4 As System.Windows.Forms.CheckBox
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

End Class
