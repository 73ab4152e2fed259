<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TelleLorPlus2PKey
    Inherits TelleLor.TelleLor2PKey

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
        Me.ViewKeyboardPlus1 = New TelleLor.ViewKeyboardPlus()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ViewKeyboard1
        '
        Me.ViewKeyboard1.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ViewKeyboardPlus1)
        '
        'ViewKeyboardPlus1
        '
        Me.ViewKeyboardPlus1.Location = New System.Drawing.Point(3, 6)
        Me.ViewKeyboardPlus1.Name = "ViewKeyboardPlus1"
        Me.ViewKeyboardPlus1.nameText = "Keyboard"
        Me.ViewKeyboardPlus1.Size = New System.Drawing.Size(643, 280)
        Me.ViewKeyboardPlus1.TabIndex = 1
        '
        'TelleLorPlus2PKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "TelleLorPlus2PKey"
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ViewKeyboardPlus1 As TelleLor.ViewKeyboardPlus

End Class
