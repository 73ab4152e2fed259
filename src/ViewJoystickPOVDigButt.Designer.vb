<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewJoystickPOVDigButt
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
        Me.CheckBoxReMapPOV2Analog = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Font = New System.Drawing.Font("Arial", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(-9, 0)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(152, 51)
        Me.LblName.TabIndex = 0
        Me.LblName.Text = "Player"
        '
        'CheckBoxReMapPOV2Analog
        '
        Me.CheckBoxReMapPOV2Analog.AutoSize = True
        Me.CheckBoxReMapPOV2Analog.Location = New System.Drawing.Point(365, 59)
        Me.CheckBoxReMapPOV2Analog.Name = "CheckBoxReMapPOV2Analog"
        Me.CheckBoxReMapPOV2Analog.Size = New System.Drawing.Size(120, 17)
        Me.CheckBoxReMapPOV2Analog.TabIndex = 2
        Me.CheckBoxReMapPOV2Analog.Text = "Map POV to Analog"
        Me.CheckBoxReMapPOV2Analog.UseVisualStyleBackColor = True
        '
        'ViewJoystickPOVDigButt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBoxReMapPOV2Analog)
        Me.Controls.Add(Me.LblName)
        Me.Name = "ViewJoystickPOVDigButt"
        Me.Size = New System.Drawing.Size(643, 280)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents CheckBoxReMapPOV2Analog As System.Windows.Forms.CheckBox
End Class
