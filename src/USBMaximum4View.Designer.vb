<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBMaximum4View
    Inherits USBMaximumView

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
        Me.LblPulseDelay = New System.Windows.Forms.Label()
        Me.NumPulseDelay = New System.Windows.Forms.NumericUpDown()
        Me.ChkPulse1 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse2 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse3 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse4 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse5 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse6 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse7 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse8 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse9 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse10 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse11 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse12 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse13 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse14 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse15 = New System.Windows.Forms.CheckBox()
        Me.ChkPulse16 = New System.Windows.Forms.CheckBox()
        CType(Me.NumPulseDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblPulseDelay
        '
        Me.LblPulseDelay.AutoSize = True
        Me.LblPulseDelay.Location = New System.Drawing.Point(470, 42)
        Me.LblPulseDelay.Name = "LblPulseDelay"
        Me.LblPulseDelay.Size = New System.Drawing.Size(39, 13)
        Me.LblPulseDelay.TabIndex = 50
        Me.LblPulseDelay.Text = "Label7"
        '
        'NumPulseDelay
        '
        Me.NumPulseDelay.Location = New System.Drawing.Point(580, 40)
        Me.NumPulseDelay.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumPulseDelay.Name = "NumPulseDelay"
        Me.NumPulseDelay.Size = New System.Drawing.Size(55, 20)
        Me.NumPulseDelay.TabIndex = 51
        '
        'ChkPulse1
        '
        Me.ChkPulse1.AutoSize = True
        Me.ChkPulse1.Location = New System.Drawing.Point(470, 72)
        Me.ChkPulse1.Name = "ChkPulse1"
        Me.ChkPulse1.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse1.TabIndex = 52
        Me.ChkPulse1.Text = "CheckBox1"
        Me.ChkPulse1.UseVisualStyleBackColor = True
        '
        'ChkPulse2
        '
        Me.ChkPulse2.AutoSize = True
        Me.ChkPulse2.Location = New System.Drawing.Point(470, 95)
        Me.ChkPulse2.Name = "ChkPulse2"
        Me.ChkPulse2.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse2.TabIndex = 53
        Me.ChkPulse2.Text = "CheckBox2"
        Me.ChkPulse2.UseVisualStyleBackColor = True
        '
        'ChkPulse3
        '
        Me.ChkPulse3.AutoSize = True
        Me.ChkPulse3.Location = New System.Drawing.Point(470, 118)
        Me.ChkPulse3.Name = "ChkPulse3"
        Me.ChkPulse3.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse3.TabIndex = 54
        Me.ChkPulse3.Text = "CheckBox3"
        Me.ChkPulse3.UseVisualStyleBackColor = True
        '
        'ChkPulse4
        '
        Me.ChkPulse4.AutoSize = True
        Me.ChkPulse4.Location = New System.Drawing.Point(470, 141)
        Me.ChkPulse4.Name = "ChkPulse4"
        Me.ChkPulse4.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse4.TabIndex = 55
        Me.ChkPulse4.Text = "CheckBox4"
        Me.ChkPulse4.UseVisualStyleBackColor = True
        '
        'ChkPulse5
        '
        Me.ChkPulse5.AutoSize = True
        Me.ChkPulse5.Location = New System.Drawing.Point(470, 164)
        Me.ChkPulse5.Name = "ChkPulse5"
        Me.ChkPulse5.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse5.TabIndex = 56
        Me.ChkPulse5.Text = "CheckBox5"
        Me.ChkPulse5.UseVisualStyleBackColor = True
        '
        'ChkPulse6
        '
        Me.ChkPulse6.AutoSize = True
        Me.ChkPulse6.Location = New System.Drawing.Point(470, 187)
        Me.ChkPulse6.Name = "ChkPulse6"
        Me.ChkPulse6.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse6.TabIndex = 57
        Me.ChkPulse6.Text = "CheckBox6"
        Me.ChkPulse6.UseVisualStyleBackColor = True
        '
        'ChkPulse7
        '
        Me.ChkPulse7.AutoSize = True
        Me.ChkPulse7.Location = New System.Drawing.Point(470, 210)
        Me.ChkPulse7.Name = "ChkPulse7"
        Me.ChkPulse7.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse7.TabIndex = 58
        Me.ChkPulse7.Text = "CheckBox7"
        Me.ChkPulse7.UseVisualStyleBackColor = True
        '
        'ChkPulse8
        '
        Me.ChkPulse8.AutoSize = True
        Me.ChkPulse8.Location = New System.Drawing.Point(470, 233)
        Me.ChkPulse8.Name = "ChkPulse8"
        Me.ChkPulse8.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse8.TabIndex = 59
        Me.ChkPulse8.Text = "CheckBox8"
        Me.ChkPulse8.UseVisualStyleBackColor = True
        '
        'ChkPulse9
        '
        Me.ChkPulse9.AutoSize = True
        Me.ChkPulse9.Location = New System.Drawing.Point(580, 72)
        Me.ChkPulse9.Name = "ChkPulse9"
        Me.ChkPulse9.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse9.TabIndex = 60
        Me.ChkPulse9.Text = "CheckBox9"
        Me.ChkPulse9.UseVisualStyleBackColor = True
        '
        'ChkPulse10
        '
        Me.ChkPulse10.AutoSize = True
        Me.ChkPulse10.Location = New System.Drawing.Point(580, 95)
        Me.ChkPulse10.Name = "ChkPulse10"
        Me.ChkPulse10.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse10.TabIndex = 61
        Me.ChkPulse10.Text = "CheckBox10"
        Me.ChkPulse10.UseVisualStyleBackColor = True
        '
        'ChkPulse11
        '
        Me.ChkPulse11.AutoSize = True
        Me.ChkPulse11.Location = New System.Drawing.Point(580, 118)
        Me.ChkPulse11.Name = "ChkPulse11"
        Me.ChkPulse11.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse11.TabIndex = 62
        Me.ChkPulse11.Text = "CheckBox11"
        Me.ChkPulse11.UseVisualStyleBackColor = True
        '
        'ChkPulse12
        '
        Me.ChkPulse12.AutoSize = True
        Me.ChkPulse12.Location = New System.Drawing.Point(580, 141)
        Me.ChkPulse12.Name = "ChkPulse12"
        Me.ChkPulse12.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse12.TabIndex = 63
        Me.ChkPulse12.Text = "CheckBox12"
        Me.ChkPulse12.UseVisualStyleBackColor = True
        '
        'ChkPulse13
        '
        Me.ChkPulse13.AutoSize = True
        Me.ChkPulse13.Location = New System.Drawing.Point(580, 164)
        Me.ChkPulse13.Name = "ChkPulse13"
        Me.ChkPulse13.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse13.TabIndex = 64
        Me.ChkPulse13.Text = "CheckBox13"
        Me.ChkPulse13.UseVisualStyleBackColor = True
        '
        'ChkPulse14
        '
        Me.ChkPulse14.AutoSize = True
        Me.ChkPulse14.Location = New System.Drawing.Point(580, 187)
        Me.ChkPulse14.Name = "ChkPulse14"
        Me.ChkPulse14.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse14.TabIndex = 65
        Me.ChkPulse14.Text = "CheckBox14"
        Me.ChkPulse14.UseVisualStyleBackColor = True
        '
        'ChkPulse15
        '
        Me.ChkPulse15.AutoSize = True
        Me.ChkPulse15.Location = New System.Drawing.Point(580, 210)
        Me.ChkPulse15.Name = "ChkPulse15"
        Me.ChkPulse15.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse15.TabIndex = 66
        Me.ChkPulse15.Text = "CheckBox15"
        Me.ChkPulse15.UseVisualStyleBackColor = True
        '
        'ChkPulse16
        '
        Me.ChkPulse16.AutoSize = True
        Me.ChkPulse16.Location = New System.Drawing.Point(580, 233)
        Me.ChkPulse16.Name = "ChkPulse16"
        Me.ChkPulse16.Size = New System.Drawing.Size(81, 17)
        Me.ChkPulse16.TabIndex = 67
        Me.ChkPulse16.Text = "CheckBox16"
        Me.ChkPulse16.UseVisualStyleBackColor = True
        '
        'USBMaximum4View
        '
        Me.Controls.Add(Me.ChkPulse16)
        Me.Controls.Add(Me.ChkPulse15)
        Me.Controls.Add(Me.ChkPulse14)
        Me.Controls.Add(Me.ChkPulse13)
        Me.Controls.Add(Me.ChkPulse12)
        Me.Controls.Add(Me.ChkPulse11)
        Me.Controls.Add(Me.ChkPulse10)
        Me.Controls.Add(Me.ChkPulse9)
        Me.Controls.Add(Me.ChkPulse8)
        Me.Controls.Add(Me.ChkPulse7)
        Me.Controls.Add(Me.ChkPulse6)
        Me.Controls.Add(Me.ChkPulse5)
        Me.Controls.Add(Me.ChkPulse4)
        Me.Controls.Add(Me.ChkPulse3)
        Me.Controls.Add(Me.ChkPulse2)
        Me.Controls.Add(Me.ChkPulse1)
        Me.Controls.Add(Me.NumPulseDelay)
        Me.Controls.Add(Me.LblPulseDelay)
        Me.Name = "USBMaximum4View"
        CType(Me.NumPulseDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblPulseDelay As System.Windows.Forms.Label
    Friend WithEvents NumPulseDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkPulse1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse8 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse9 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse10 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse11 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse12 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse13 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse14 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse15 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPulse16 As System.Windows.Forms.CheckBox

End Class
