<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBBU0836XView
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
        Me.LblName = New System.Windows.Forms.Label()
        Me.ChkAxe1 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe2 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe3 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe4 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe5 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe6 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe7 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe8 = New System.Windows.Forms.CheckBox()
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
        Me.LblName.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(217, 52)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(113, 32)
        Me.LblName.TabIndex = 37
        Me.LblName.Text = "Config:"
        '
        'ChkAxe1
        '
        Me.ChkAxe1.AutoSize = True
        Me.ChkAxe1.Location = New System.Drawing.Point(239, 156)
        Me.ChkAxe1.Name = "ChkAxe1"
        Me.ChkAxe1.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe1.TabIndex = 38
        Me.ChkAxe1.Text = "CheckBox1"
        Me.ChkAxe1.UseVisualStyleBackColor = True
        '
        'ChkAxe2
        '
        Me.ChkAxe2.AutoSize = True
        Me.ChkAxe2.Location = New System.Drawing.Point(239, 133)
        Me.ChkAxe2.Name = "ChkAxe2"
        Me.ChkAxe2.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe2.TabIndex = 39
        Me.ChkAxe2.Text = "CheckBox2"
        Me.ChkAxe2.UseVisualStyleBackColor = True
        '
        'ChkAxe3
        '
        Me.ChkAxe3.AutoSize = True
        Me.ChkAxe3.Location = New System.Drawing.Point(239, 110)
        Me.ChkAxe3.Name = "ChkAxe3"
        Me.ChkAxe3.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe3.TabIndex = 40
        Me.ChkAxe3.Text = "CheckBox3"
        Me.ChkAxe3.UseVisualStyleBackColor = True
        '
        'ChkAxe4
        '
        Me.ChkAxe4.AutoSize = True
        Me.ChkAxe4.Location = New System.Drawing.Point(239, 179)
        Me.ChkAxe4.Name = "ChkAxe4"
        Me.ChkAxe4.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe4.TabIndex = 41
        Me.ChkAxe4.Text = "CheckBox4"
        Me.ChkAxe4.UseVisualStyleBackColor = True
        '
        'ChkAxe5
        '
        Me.ChkAxe5.AutoSize = True
        Me.ChkAxe5.Location = New System.Drawing.Point(239, 248)
        Me.ChkAxe5.Name = "ChkAxe5"
        Me.ChkAxe5.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe5.TabIndex = 42
        Me.ChkAxe5.Text = "CheckBox5"
        Me.ChkAxe5.UseVisualStyleBackColor = True
        '
        'ChkAxe6
        '
        Me.ChkAxe6.AutoSize = True
        Me.ChkAxe6.Location = New System.Drawing.Point(239, 202)
        Me.ChkAxe6.Name = "ChkAxe6"
        Me.ChkAxe6.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe6.TabIndex = 43
        Me.ChkAxe6.Text = "CheckBox6"
        Me.ChkAxe6.UseVisualStyleBackColor = True
        '
        'ChkAxe7
        '
        Me.ChkAxe7.AutoSize = True
        Me.ChkAxe7.Location = New System.Drawing.Point(239, 225)
        Me.ChkAxe7.Name = "ChkAxe7"
        Me.ChkAxe7.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe7.TabIndex = 44
        Me.ChkAxe7.Text = "CheckBox7"
        Me.ChkAxe7.UseVisualStyleBackColor = True
        '
        'ChkAxe8
        '
        Me.ChkAxe8.AutoSize = True
        Me.ChkAxe8.Location = New System.Drawing.Point(239, 87)
        Me.ChkAxe8.Name = "ChkAxe8"
        Me.ChkAxe8.Size = New System.Drawing.Size(81, 17)
        Me.ChkAxe8.TabIndex = 45
        Me.ChkAxe8.Text = "CheckBox8"
        Me.ChkAxe8.UseVisualStyleBackColor = True
        '
        'USBBU0836XView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkAxe8)
        Me.Controls.Add(Me.ChkAxe7)
        Me.Controls.Add(Me.ChkAxe6)
        Me.Controls.Add(Me.ChkAxe5)
        Me.Controls.Add(Me.ChkAxe4)
        Me.Controls.Add(Me.ChkAxe3)
        Me.Controls.Add(Me.ChkAxe2)
        Me.Controls.Add(Me.ChkAxe1)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "USBBU0836XView"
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
    Friend WithEvents ChkAxe5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe8 As System.Windows.Forms.CheckBox
End Class
