<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBMiniJoyView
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
        Me.Button3 = New System.Windows.Forms.Button()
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
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(185, 332)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(196, 23)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "&Volver a leer valores del dispositivo"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'LblRotEncCount
        '
        Me.LblRotEncCount.AutoSize = True
        Me.LblRotEncCount.Location = New System.Drawing.Point(53, 42)
        Me.LblRotEncCount.Name = "LblRotEncCount"
        Me.LblRotEncCount.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncCount.TabIndex = 16
        Me.LblRotEncCount.Text = "Label1"
        '
        'NumRotEncCount
        '
        Me.NumRotEncCount.Location = New System.Drawing.Point(260, 40)
        Me.NumRotEncCount.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncCount.Name = "NumRotEncCount"
        Me.NumRotEncCount.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncCount.TabIndex = 17
        '
        'LblRotEncInitialButton
        '
        Me.LblRotEncInitialButton.AutoSize = True
        Me.LblRotEncInitialButton.Location = New System.Drawing.Point(53, 72)
        Me.LblRotEncInitialButton.Name = "LblRotEncInitialButton"
        Me.LblRotEncInitialButton.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncInitialButton.TabIndex = 18
        Me.LblRotEncInitialButton.Text = "Label2"
        '
        'NumRotEncInitialButton
        '
        Me.NumRotEncInitialButton.Location = New System.Drawing.Point(260, 70)
        Me.NumRotEncInitialButton.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncInitialButton.Name = "NumRotEncInitialButton"
        Me.NumRotEncInitialButton.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncInitialButton.TabIndex = 19
        '
        'LblRotEncPressedLoops
        '
        Me.LblRotEncPressedLoops.AutoSize = True
        Me.LblRotEncPressedLoops.Location = New System.Drawing.Point(53, 102)
        Me.LblRotEncPressedLoops.Name = "LblRotEncPressedLoops"
        Me.LblRotEncPressedLoops.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncPressedLoops.TabIndex = 20
        Me.LblRotEncPressedLoops.Text = "Label3"
        '
        'NumRotEncPressedLoops
        '
        Me.NumRotEncPressedLoops.Location = New System.Drawing.Point(260, 100)
        Me.NumRotEncPressedLoops.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncPressedLoops.Name = "NumRotEncPressedLoops"
        Me.NumRotEncPressedLoops.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncPressedLoops.TabIndex = 21
        '
        'LblRotEncUnpressedLoops
        '
        Me.LblRotEncUnpressedLoops.AutoSize = True
        Me.LblRotEncUnpressedLoops.Location = New System.Drawing.Point(53, 132)
        Me.LblRotEncUnpressedLoops.Name = "LblRotEncUnpressedLoops"
        Me.LblRotEncUnpressedLoops.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncUnpressedLoops.TabIndex = 22
        Me.LblRotEncUnpressedLoops.Text = "Label4"
        '
        'NumRotEncUnpressedLoops
        '
        Me.NumRotEncUnpressedLoops.Location = New System.Drawing.Point(260, 130)
        Me.NumRotEncUnpressedLoops.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncUnpressedLoops.Name = "NumRotEncUnpressedLoops"
        Me.NumRotEncUnpressedLoops.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncUnpressedLoops.TabIndex = 23
        '
        'LblRotEncAntibounds
        '
        Me.LblRotEncAntibounds.AutoSize = True
        Me.LblRotEncAntibounds.Location = New System.Drawing.Point(53, 162)
        Me.LblRotEncAntibounds.Name = "LblRotEncAntibounds"
        Me.LblRotEncAntibounds.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncAntibounds.TabIndex = 24
        Me.LblRotEncAntibounds.Text = "Label5"
        '
        'NumRotEncAntibounds
        '
        Me.NumRotEncAntibounds.Location = New System.Drawing.Point(260, 160)
        Me.NumRotEncAntibounds.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncAntibounds.Name = "NumRotEncAntibounds"
        Me.NumRotEncAntibounds.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncAntibounds.TabIndex = 25
        '
        'LblRotEncMaxAccum
        '
        Me.LblRotEncMaxAccum.AutoSize = True
        Me.LblRotEncMaxAccum.Location = New System.Drawing.Point(53, 192)
        Me.LblRotEncMaxAccum.Name = "LblRotEncMaxAccum"
        Me.LblRotEncMaxAccum.Size = New System.Drawing.Size(39, 13)
        Me.LblRotEncMaxAccum.TabIndex = 26
        Me.LblRotEncMaxAccum.Text = "Label6"
        '
        'NumRotEncMaxAccum
        '
        Me.NumRotEncMaxAccum.Location = New System.Drawing.Point(260, 190)
        Me.NumRotEncMaxAccum.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumRotEncMaxAccum.Name = "NumRotEncMaxAccum"
        Me.NumRotEncMaxAccum.Size = New System.Drawing.Size(55, 20)
        Me.NumRotEncMaxAccum.TabIndex = 27
        '
        'USBMiniJoyView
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
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Name = "USBMiniJoyView"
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
    Friend WithEvents Button3 As System.Windows.Forms.Button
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
