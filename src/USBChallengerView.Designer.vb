<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBChallengerView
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
        Me.ChkAxe8 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe7 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe6 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe5 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe4 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe3 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe2 = New System.Windows.Forms.CheckBox()
        Me.ChkAxe1 = New System.Windows.Forms.CheckBox()
        Me.LblName = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ChkDig1 = New System.Windows.Forms.CheckBox()
        Me.ChkDig2 = New System.Windows.Forms.CheckBox()
        Me.ChkDig3 = New System.Windows.Forms.CheckBox()
        Me.ChkDig4 = New System.Windows.Forms.CheckBox()
        Me.ChkDig5 = New System.Windows.Forms.CheckBox()
        Me.ChkDig6 = New System.Windows.Forms.CheckBox()
        Me.ChkDig7 = New System.Windows.Forms.CheckBox()
        Me.ChkDig8 = New System.Windows.Forms.CheckBox()
        Me.LblAxe1 = New System.Windows.Forms.Label()
        Me.LblAxe2 = New System.Windows.Forms.Label()
        Me.LblAxe3 = New System.Windows.Forms.Label()
        Me.LblAxe4 = New System.Windows.Forms.Label()
        Me.LblAxe5 = New System.Windows.Forms.Label()
        Me.LblAxe6 = New System.Windows.Forms.Label()
        Me.LblAxe7 = New System.Windows.Forms.Label()
        Me.LblAxe8 = New System.Windows.Forms.Label()
        Me.ChkRotEnc1 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc2 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc3 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc4 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc8 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc7 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc6 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc5 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc11 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc10 = New System.Windows.Forms.CheckBox()
        Me.ChkRotEnc9 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ChkAxe8
        '
        Me.ChkAxe8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe8.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe8.AutoSize = True
        Me.ChkAxe8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe8.Location = New System.Drawing.Point(305, 254)
        Me.ChkAxe8.Name = "ChkAxe8"
        Me.ChkAxe8.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe8.TabIndex = 57
        Me.ChkAxe8.Text = "CheckBox8"
        Me.ChkAxe8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe8.UseVisualStyleBackColor = True
        '
        'ChkAxe7
        '
        Me.ChkAxe7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe7.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe7.AutoSize = True
        Me.ChkAxe7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe7.Location = New System.Drawing.Point(305, 285)
        Me.ChkAxe7.Name = "ChkAxe7"
        Me.ChkAxe7.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe7.TabIndex = 56
        Me.ChkAxe7.Text = "CheckBox7"
        Me.ChkAxe7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe7.UseVisualStyleBackColor = True
        '
        'ChkAxe6
        '
        Me.ChkAxe6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe6.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe6.AutoSize = True
        Me.ChkAxe6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe6.Location = New System.Drawing.Point(305, 196)
        Me.ChkAxe6.Name = "ChkAxe6"
        Me.ChkAxe6.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe6.TabIndex = 55
        Me.ChkAxe6.Text = "CheckBox6"
        Me.ChkAxe6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe6.UseVisualStyleBackColor = True
        '
        'ChkAxe5
        '
        Me.ChkAxe5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe5.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe5.AutoSize = True
        Me.ChkAxe5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe5.Location = New System.Drawing.Point(305, 167)
        Me.ChkAxe5.Name = "ChkAxe5"
        Me.ChkAxe5.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe5.TabIndex = 54
        Me.ChkAxe5.Text = "CheckBox5"
        Me.ChkAxe5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe5.UseVisualStyleBackColor = True
        '
        'ChkAxe4
        '
        Me.ChkAxe4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe4.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe4.AutoSize = True
        Me.ChkAxe4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe4.Location = New System.Drawing.Point(305, 225)
        Me.ChkAxe4.Name = "ChkAxe4"
        Me.ChkAxe4.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe4.TabIndex = 53
        Me.ChkAxe4.Text = "CheckBox4"
        Me.ChkAxe4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe4.UseVisualStyleBackColor = True
        '
        'ChkAxe3
        '
        Me.ChkAxe3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe3.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe3.AutoSize = True
        Me.ChkAxe3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe3.Location = New System.Drawing.Point(305, 138)
        Me.ChkAxe3.Name = "ChkAxe3"
        Me.ChkAxe3.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe3.TabIndex = 52
        Me.ChkAxe3.Text = "CheckBox3"
        Me.ChkAxe3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe3.UseVisualStyleBackColor = True
        '
        'ChkAxe2
        '
        Me.ChkAxe2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe2.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe2.AutoSize = True
        Me.ChkAxe2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe2.Location = New System.Drawing.Point(305, 109)
        Me.ChkAxe2.Name = "ChkAxe2"
        Me.ChkAxe2.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe2.TabIndex = 51
        Me.ChkAxe2.Text = "CheckBox2"
        Me.ChkAxe2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe2.UseVisualStyleBackColor = True
        '
        'ChkAxe1
        '
        Me.ChkAxe1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAxe1.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAxe1.AutoSize = True
        Me.ChkAxe1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAxe1.Location = New System.Drawing.Point(305, 80)
        Me.ChkAxe1.Name = "ChkAxe1"
        Me.ChkAxe1.Size = New System.Drawing.Size(72, 23)
        Me.ChkAxe1.TabIndex = 50
        Me.ChkAxe1.Text = "CheckBox1"
        Me.ChkAxe1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAxe1.UseVisualStyleBackColor = True
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.ForeColor = System.Drawing.Color.Blue
        Me.LblName.Location = New System.Drawing.Point(93, 28)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(302, 44)
        Me.LblName.TabIndex = 49
        Me.LblName.Text = "USB Challenger"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(467, 321)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(196, 23)
        Me.Button3.TabIndex = 48
        Me.Button3.Text = "&Volver a leer valores del dispositivo"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(291, 321)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 47
        Me.Button2.Text = "Valores de &Fábrica"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(119, 321)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 46
        Me.Button1.Text = "&Establecer Actuales"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ChkDig1
        '
        Me.ChkDig1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig1.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig1.AutoSize = True
        Me.ChkDig1.Location = New System.Drawing.Point(403, 81)
        Me.ChkDig1.Name = "ChkDig1"
        Me.ChkDig1.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig1.TabIndex = 60
        Me.ChkDig1.Text = "1"
        Me.ChkDig1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig1.UseVisualStyleBackColor = True
        '
        'ChkDig2
        '
        Me.ChkDig2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig2.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig2.AutoSize = True
        Me.ChkDig2.Location = New System.Drawing.Point(403, 109)
        Me.ChkDig2.Name = "ChkDig2"
        Me.ChkDig2.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig2.TabIndex = 61
        Me.ChkDig2.Text = "1"
        Me.ChkDig2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig2.UseVisualStyleBackColor = True
        '
        'ChkDig3
        '
        Me.ChkDig3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig3.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig3.AutoSize = True
        Me.ChkDig3.Location = New System.Drawing.Point(403, 138)
        Me.ChkDig3.Name = "ChkDig3"
        Me.ChkDig3.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig3.TabIndex = 62
        Me.ChkDig3.Text = "1"
        Me.ChkDig3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig3.UseVisualStyleBackColor = True
        '
        'ChkDig4
        '
        Me.ChkDig4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig4.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig4.AutoSize = True
        Me.ChkDig4.Location = New System.Drawing.Point(403, 225)
        Me.ChkDig4.Name = "ChkDig4"
        Me.ChkDig4.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig4.TabIndex = 63
        Me.ChkDig4.Text = "1"
        Me.ChkDig4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig4.UseVisualStyleBackColor = True
        '
        'ChkDig5
        '
        Me.ChkDig5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig5.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig5.AutoSize = True
        Me.ChkDig5.Location = New System.Drawing.Point(403, 168)
        Me.ChkDig5.Name = "ChkDig5"
        Me.ChkDig5.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig5.TabIndex = 64
        Me.ChkDig5.Text = "1"
        Me.ChkDig5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig5.UseVisualStyleBackColor = True
        '
        'ChkDig6
        '
        Me.ChkDig6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig6.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig6.AutoSize = True
        Me.ChkDig6.Location = New System.Drawing.Point(403, 196)
        Me.ChkDig6.Name = "ChkDig6"
        Me.ChkDig6.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig6.TabIndex = 65
        Me.ChkDig6.Text = "1"
        Me.ChkDig6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig6.UseVisualStyleBackColor = True
        '
        'ChkDig7
        '
        Me.ChkDig7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig7.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig7.AutoSize = True
        Me.ChkDig7.Location = New System.Drawing.Point(403, 285)
        Me.ChkDig7.Name = "ChkDig7"
        Me.ChkDig7.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig7.TabIndex = 66
        Me.ChkDig7.Text = "1"
        Me.ChkDig7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig7.UseVisualStyleBackColor = True
        '
        'ChkDig8
        '
        Me.ChkDig8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDig8.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkDig8.AutoSize = True
        Me.ChkDig8.Location = New System.Drawing.Point(403, 254)
        Me.ChkDig8.Name = "ChkDig8"
        Me.ChkDig8.Size = New System.Drawing.Size(23, 23)
        Me.ChkDig8.TabIndex = 67
        Me.ChkDig8.Text = "1"
        Me.ChkDig8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkDig8.UseVisualStyleBackColor = True
        '
        'LblAxe1
        '
        Me.LblAxe1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe1.Location = New System.Drawing.Point(116, 84)
        Me.LblAxe1.Name = "LblAxe1"
        Me.LblAxe1.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe1.TabIndex = 68
        Me.LblAxe1.Text = "Label1"
        Me.LblAxe1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe2
        '
        Me.LblAxe2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe2.Location = New System.Drawing.Point(116, 113)
        Me.LblAxe2.Name = "LblAxe2"
        Me.LblAxe2.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe2.TabIndex = 69
        Me.LblAxe2.Text = "Label1"
        Me.LblAxe2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe3
        '
        Me.LblAxe3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe3.Location = New System.Drawing.Point(116, 142)
        Me.LblAxe3.Name = "LblAxe3"
        Me.LblAxe3.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe3.TabIndex = 70
        Me.LblAxe3.Text = "Label1"
        Me.LblAxe3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe4
        '
        Me.LblAxe4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe4.Location = New System.Drawing.Point(116, 229)
        Me.LblAxe4.Name = "LblAxe4"
        Me.LblAxe4.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe4.TabIndex = 71
        Me.LblAxe4.Text = "Label1"
        Me.LblAxe4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe5
        '
        Me.LblAxe5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe5.Location = New System.Drawing.Point(116, 172)
        Me.LblAxe5.Name = "LblAxe5"
        Me.LblAxe5.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe5.TabIndex = 72
        Me.LblAxe5.Text = "Label1"
        Me.LblAxe5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe6
        '
        Me.LblAxe6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe6.Location = New System.Drawing.Point(116, 200)
        Me.LblAxe6.Name = "LblAxe6"
        Me.LblAxe6.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe6.TabIndex = 73
        Me.LblAxe6.Text = "Label1"
        Me.LblAxe6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe7
        '
        Me.LblAxe7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe7.Location = New System.Drawing.Point(116, 289)
        Me.LblAxe7.Name = "LblAxe7"
        Me.LblAxe7.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe7.TabIndex = 74
        Me.LblAxe7.Text = "Label1"
        Me.LblAxe7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAxe8
        '
        Me.LblAxe8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxe8.Location = New System.Drawing.Point(116, 258)
        Me.LblAxe8.Name = "LblAxe8"
        Me.LblAxe8.Size = New System.Drawing.Size(159, 15)
        Me.LblAxe8.TabIndex = 75
        Me.LblAxe8.Text = "Label1"
        Me.LblAxe8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkRotEnc1
        '
        Me.ChkRotEnc1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc1.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc1.Location = New System.Drawing.Point(518, 81)
        Me.ChkRotEnc1.Name = "ChkRotEnc1"
        Me.ChkRotEnc1.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc1.TabIndex = 76
        Me.ChkRotEnc1.Text = "RotEnc1"
        Me.ChkRotEnc1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc1.UseVisualStyleBackColor = True
        '
        'ChkRotEnc2
        '
        Me.ChkRotEnc2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc2.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc2.Location = New System.Drawing.Point(518, 110)
        Me.ChkRotEnc2.Name = "ChkRotEnc2"
        Me.ChkRotEnc2.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc2.TabIndex = 77
        Me.ChkRotEnc2.Text = "RotEnc2"
        Me.ChkRotEnc2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc2.UseVisualStyleBackColor = True
        '
        'ChkRotEnc3
        '
        Me.ChkRotEnc3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc3.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc3.Location = New System.Drawing.Point(518, 139)
        Me.ChkRotEnc3.Name = "ChkRotEnc3"
        Me.ChkRotEnc3.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc3.TabIndex = 78
        Me.ChkRotEnc3.Text = "RotEnc3"
        Me.ChkRotEnc3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc3.UseVisualStyleBackColor = True
        '
        'ChkRotEnc4
        '
        Me.ChkRotEnc4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc4.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc4.Location = New System.Drawing.Point(518, 168)
        Me.ChkRotEnc4.Name = "ChkRotEnc4"
        Me.ChkRotEnc4.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc4.TabIndex = 79
        Me.ChkRotEnc4.Text = "RotEnc4"
        Me.ChkRotEnc4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc4.UseVisualStyleBackColor = True
        '
        'ChkRotEnc8
        '
        Me.ChkRotEnc8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc8.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc8.Location = New System.Drawing.Point(518, 284)
        Me.ChkRotEnc8.Name = "ChkRotEnc8"
        Me.ChkRotEnc8.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc8.TabIndex = 83
        Me.ChkRotEnc8.Text = "RotEnc8"
        Me.ChkRotEnc8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc8.UseVisualStyleBackColor = True
        '
        'ChkRotEnc7
        '
        Me.ChkRotEnc7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc7.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc7.Location = New System.Drawing.Point(518, 255)
        Me.ChkRotEnc7.Name = "ChkRotEnc7"
        Me.ChkRotEnc7.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc7.TabIndex = 82
        Me.ChkRotEnc7.Text = "RotEnc7"
        Me.ChkRotEnc7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc7.UseVisualStyleBackColor = True
        '
        'ChkRotEnc6
        '
        Me.ChkRotEnc6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc6.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc6.Location = New System.Drawing.Point(518, 226)
        Me.ChkRotEnc6.Name = "ChkRotEnc6"
        Me.ChkRotEnc6.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc6.TabIndex = 81
        Me.ChkRotEnc6.Text = "RotEnc6"
        Me.ChkRotEnc6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc6.UseVisualStyleBackColor = True
        '
        'ChkRotEnc5
        '
        Me.ChkRotEnc5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc5.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc5.Location = New System.Drawing.Point(518, 197)
        Me.ChkRotEnc5.Name = "ChkRotEnc5"
        Me.ChkRotEnc5.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc5.TabIndex = 80
        Me.ChkRotEnc5.Text = "RotEnc5"
        Me.ChkRotEnc5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc5.UseVisualStyleBackColor = True
        '
        'ChkRotEnc11
        '
        Me.ChkRotEnc11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc11.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc11.AutoSize = True
        Me.ChkRotEnc11.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc11.Location = New System.Drawing.Point(598, 139)
        Me.ChkRotEnc11.Name = "ChkRotEnc11"
        Me.ChkRotEnc11.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc11.TabIndex = 86
        Me.ChkRotEnc11.Text = "RotEnc11"
        Me.ChkRotEnc11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc11.UseVisualStyleBackColor = True
        '
        'ChkRotEnc10
        '
        Me.ChkRotEnc10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc10.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc10.AutoSize = True
        Me.ChkRotEnc10.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc10.Location = New System.Drawing.Point(598, 110)
        Me.ChkRotEnc10.Name = "ChkRotEnc10"
        Me.ChkRotEnc10.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc10.TabIndex = 85
        Me.ChkRotEnc10.Text = "RotEnc10"
        Me.ChkRotEnc10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc10.UseVisualStyleBackColor = True
        '
        'ChkRotEnc9
        '
        Me.ChkRotEnc9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRotEnc9.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkRotEnc9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkRotEnc9.Location = New System.Drawing.Point(598, 81)
        Me.ChkRotEnc9.Name = "ChkRotEnc9"
        Me.ChkRotEnc9.Size = New System.Drawing.Size(65, 23)
        Me.ChkRotEnc9.TabIndex = 84
        Me.ChkRotEnc9.Text = "RotEnc9"
        Me.ChkRotEnc9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkRotEnc9.UseVisualStyleBackColor = True
        '
        'USBChallengerView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkRotEnc11)
        Me.Controls.Add(Me.ChkRotEnc10)
        Me.Controls.Add(Me.ChkRotEnc9)
        Me.Controls.Add(Me.ChkRotEnc8)
        Me.Controls.Add(Me.ChkRotEnc7)
        Me.Controls.Add(Me.ChkRotEnc6)
        Me.Controls.Add(Me.ChkRotEnc5)
        Me.Controls.Add(Me.ChkRotEnc4)
        Me.Controls.Add(Me.ChkRotEnc3)
        Me.Controls.Add(Me.ChkRotEnc2)
        Me.Controls.Add(Me.ChkRotEnc1)
        Me.Controls.Add(Me.LblAxe8)
        Me.Controls.Add(Me.LblAxe7)
        Me.Controls.Add(Me.LblAxe6)
        Me.Controls.Add(Me.LblAxe5)
        Me.Controls.Add(Me.LblAxe4)
        Me.Controls.Add(Me.LblAxe3)
        Me.Controls.Add(Me.LblAxe2)
        Me.Controls.Add(Me.LblAxe1)
        Me.Controls.Add(Me.ChkDig8)
        Me.Controls.Add(Me.ChkDig7)
        Me.Controls.Add(Me.ChkDig6)
        Me.Controls.Add(Me.ChkDig5)
        Me.Controls.Add(Me.ChkDig4)
        Me.Controls.Add(Me.ChkDig3)
        Me.Controls.Add(Me.ChkDig2)
        Me.Controls.Add(Me.ChkDig1)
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
        Me.Name = "USBChallengerView"
        Me.Size = New System.Drawing.Size(680, 373)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkAxe8 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAxe1 As System.Windows.Forms.CheckBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ChkDig1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDig8 As System.Windows.Forms.CheckBox
    Friend WithEvents LblAxe1 As System.Windows.Forms.Label
    Friend WithEvents LblAxe2 As System.Windows.Forms.Label
    Friend WithEvents LblAxe3 As System.Windows.Forms.Label
    Friend WithEvents LblAxe4 As System.Windows.Forms.Label
    Friend WithEvents LblAxe5 As System.Windows.Forms.Label
    Friend WithEvents LblAxe6 As System.Windows.Forms.Label
    Friend WithEvents LblAxe7 As System.Windows.Forms.Label
    Friend WithEvents LblAxe8 As System.Windows.Forms.Label
    Friend WithEvents ChkRotEnc1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc4 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc8 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc7 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc6 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc5 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc11 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc10 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRotEnc9 As System.Windows.Forms.CheckBox

End Class
