<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USBMiniKeyv4MatrixView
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
        Me.CheckShiftMode = New System.Windows.Forms.CheckBox()
        Me.CheckShiftKey = New System.Windows.Forms.CheckBox()
        Me.CheckRG = New System.Windows.Forms.CheckBox()
        Me.CheckRA = New System.Windows.Forms.CheckBox()
        Me.CheckRS = New System.Windows.Forms.CheckBox()
        Me.CheckRC = New System.Windows.Forms.CheckBox()
        Me.CheckLG = New System.Windows.Forms.CheckBox()
        Me.CheckLA = New System.Windows.Forms.CheckBox()
        Me.CheckLS = New System.Windows.Forms.CheckBox()
        Me.CheckLC = New System.Windows.Forms.CheckBox()
        Me.ComboKeys = New System.Windows.Forms.ComboBox()
        Me.CheckActive = New System.Windows.Forms.CheckBox()
        Me.LblSelectButton = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.ComboBoxMode = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonM1 = New System.Windows.Forms.Button()
        Me.ButtonM2 = New System.Windows.Forms.Button()
        Me.ButtonM3 = New System.Windows.Forms.Button()
        Me.ButtonMA = New System.Windows.Forms.Button()
        Me.ButtonM4 = New System.Windows.Forms.Button()
        Me.ButtonM7 = New System.Windows.Forms.Button()
        Me.ButtonM5 = New System.Windows.Forms.Button()
        Me.ButtonM8 = New System.Windows.Forms.Button()
        Me.ButtonM6 = New System.Windows.Forms.Button()
        Me.ButtonMAst = New System.Windows.Forms.Button()
        Me.ButtonM9 = New System.Windows.Forms.Button()
        Me.ButtonM0 = New System.Windows.Forms.Button()
        Me.ButtonMB = New System.Windows.Forms.Button()
        Me.ButtonMSharp = New System.Windows.Forms.Button()
        Me.ButtonMC = New System.Windows.Forms.Button()
        Me.ButtonMD = New System.Windows.Forms.Button()
        Me.Panel4x4 = New System.Windows.Forms.Panel()
        Me.ButtonI8 = New System.Windows.Forms.Button()
        Me.ButtonI4 = New System.Windows.Forms.Button()
        Me.ButtonI7 = New System.Windows.Forms.Button()
        Me.ButtonI9 = New System.Windows.Forms.Button()
        Me.ButtonI3 = New System.Windows.Forms.Button()
        Me.ButtonI6 = New System.Windows.Forms.Button()
        Me.ButtonI2 = New System.Windows.Forms.Button()
        Me.ButtonI5 = New System.Windows.Forms.Button()
        Me.ButtonI1 = New System.Windows.Forms.Button()
        Me.ButtonILeft = New System.Windows.Forms.Button()
        Me.ButtonIDown = New System.Windows.Forms.Button()
        Me.ButtonIRight = New System.Windows.Forms.Button()
        Me.ButtonIUp = New System.Windows.Forms.Button()
        Me.LabelKeyPad = New System.Windows.Forms.Label()
        Me.LabelMini = New System.Windows.Forms.Label()
        Me.Panel4x4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(53, 332)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 29
        Me.Button1.Text = "&Establecer Actuales"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(185, 332)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(135, 23)
        Me.Button2.TabIndex = 30
        Me.Button2.Text = "Valores de &Fábrica"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(326, 333)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(196, 23)
        Me.Button3.TabIndex = 31
        Me.Button3.Text = "&Volver a leer valores del dispositivo"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckShiftMode
        '
        Me.CheckShiftMode.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftMode.AutoSize = True
        Me.CheckShiftMode.Location = New System.Drawing.Point(590, 122)
        Me.CheckShiftMode.Name = "CheckShiftMode"
        Me.CheckShiftMode.Size = New System.Drawing.Size(78, 23)
        Me.CheckShiftMode.TabIndex = 41
        Me.CheckShiftMode.Text = "SHIFT Mode"
        Me.CheckShiftMode.UseVisualStyleBackColor = True
        '
        'CheckShiftKey
        '
        Me.CheckShiftKey.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckShiftKey.AutoSize = True
        Me.CheckShiftKey.Location = New System.Drawing.Point(465, 122)
        Me.CheckShiftKey.Name = "CheckShiftKey"
        Me.CheckShiftKey.Size = New System.Drawing.Size(82, 23)
        Me.CheckShiftKey.TabIndex = 40
        Me.CheckShiftKey.Text = "SHIFT Button"
        Me.CheckShiftKey.UseVisualStyleBackColor = True
        '
        'CheckRG
        '
        Me.CheckRG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRG.AutoSize = True
        Me.CheckRG.Location = New System.Drawing.Point(595, 277)
        Me.CheckRG.Name = "CheckRG"
        Me.CheckRG.Size = New System.Drawing.Size(73, 23)
        Me.CheckRG.TabIndex = 37
        Me.CheckRG.Text = "Right GUI +"
        Me.CheckRG.UseVisualStyleBackColor = True
        '
        'CheckRA
        '
        Me.CheckRA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRA.AutoSize = True
        Me.CheckRA.Location = New System.Drawing.Point(602, 248)
        Me.CheckRA.Name = "CheckRA"
        Me.CheckRA.Size = New System.Drawing.Size(66, 23)
        Me.CheckRA.TabIndex = 36
        Me.CheckRA.Text = "Right Alt +"
        Me.CheckRA.UseVisualStyleBackColor = True
        '
        'CheckRS
        '
        Me.CheckRS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRS.AutoSize = True
        Me.CheckRS.Location = New System.Drawing.Point(593, 219)
        Me.CheckRS.Name = "CheckRS"
        Me.CheckRS.Size = New System.Drawing.Size(75, 23)
        Me.CheckRS.TabIndex = 35
        Me.CheckRS.Text = "Right Shift +"
        Me.CheckRS.UseVisualStyleBackColor = True
        '
        'CheckRC
        '
        Me.CheckRC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckRC.AutoSize = True
        Me.CheckRC.Location = New System.Drawing.Point(599, 190)
        Me.CheckRC.Name = "CheckRC"
        Me.CheckRC.Size = New System.Drawing.Size(69, 23)
        Me.CheckRC.TabIndex = 34
        Me.CheckRC.Text = "Right Ctrl +"
        Me.CheckRC.UseVisualStyleBackColor = True
        '
        'CheckLG
        '
        Me.CheckLG.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLG.AutoSize = True
        Me.CheckLG.Location = New System.Drawing.Point(468, 277)
        Me.CheckLG.Name = "CheckLG"
        Me.CheckLG.Size = New System.Drawing.Size(66, 23)
        Me.CheckLG.TabIndex = 33
        Me.CheckLG.Text = "Left GUI +"
        Me.CheckLG.UseVisualStyleBackColor = True
        '
        'CheckLA
        '
        Me.CheckLA.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLA.AutoSize = True
        Me.CheckLA.Location = New System.Drawing.Point(468, 248)
        Me.CheckLA.Name = "CheckLA"
        Me.CheckLA.Size = New System.Drawing.Size(59, 23)
        Me.CheckLA.TabIndex = 32
        Me.CheckLA.Text = "Left Alt +"
        Me.CheckLA.UseVisualStyleBackColor = True
        '
        'CheckLS
        '
        Me.CheckLS.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLS.AutoSize = True
        Me.CheckLS.Location = New System.Drawing.Point(465, 219)
        Me.CheckLS.Name = "CheckLS"
        Me.CheckLS.Size = New System.Drawing.Size(68, 23)
        Me.CheckLS.TabIndex = 31
        Me.CheckLS.Text = "Left Shift +"
        Me.CheckLS.UseVisualStyleBackColor = True
        '
        'CheckLC
        '
        Me.CheckLC.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckLC.AutoSize = True
        Me.CheckLC.Location = New System.Drawing.Point(465, 190)
        Me.CheckLC.Name = "CheckLC"
        Me.CheckLC.Size = New System.Drawing.Size(62, 23)
        Me.CheckLC.TabIndex = 30
        Me.CheckLC.Text = "Left Ctrl +"
        Me.CheckLC.UseVisualStyleBackColor = True
        '
        'ComboKeys
        '
        Me.ComboKeys.DisplayMember = "0"
        Me.ComboKeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKeys.FormattingEnabled = True
        Me.ComboKeys.Location = New System.Drawing.Point(468, 306)
        Me.ComboKeys.Name = "ComboKeys"
        Me.ComboKeys.Size = New System.Drawing.Size(200, 21)
        Me.ComboKeys.TabIndex = 38
        '
        'CheckActive
        '
        Me.CheckActive.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckActive.AutoSize = True
        Me.CheckActive.FlatAppearance.CheckedBackColor = System.Drawing.Color.LightGreen
        Me.CheckActive.Location = New System.Drawing.Point(474, 154)
        Me.CheckActive.Name = "CheckActive"
        Me.CheckActive.Size = New System.Drawing.Size(62, 23)
        Me.CheckActive.TabIndex = 28
        Me.CheckActive.Text = "Activated"
        Me.CheckActive.UseVisualStyleBackColor = True
        Me.CheckActive.Visible = False
        '
        'LblSelectButton
        '
        Me.LblSelectButton.AutoSize = True
        Me.LblSelectButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblSelectButton.Location = New System.Drawing.Point(169, 82)
        Me.LblSelectButton.Name = "LblSelectButton"
        Me.LblSelectButton.Size = New System.Drawing.Size(98, 13)
        Me.LblSelectButton.TabIndex = 29
        Me.LblSelectButton.Text = "Select a button:"
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Font = New System.Drawing.Font("Arial", 32.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblName.Location = New System.Drawing.Point(6, 7)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(352, 51)
        Me.LblName.TabIndex = 26
        Me.LblName.Text = "USB Mini Matrix"
        '
        'ComboBoxMode
        '
        Me.ComboBoxMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMode.FormattingEnabled = True
        Me.ComboBoxMode.Items.AddRange(New Object() {"13 BUTTONS", "4x4 KEYPAD + 5 BUTTONS", "4x3 KEYPAD + 6 BUTTONS"})
        Me.ComboBoxMode.Location = New System.Drawing.Point(110, 52)
        Me.ComboBoxMode.Name = "ComboBoxMode"
        Me.ComboBoxMode.Size = New System.Drawing.Size(194, 21)
        Me.ComboBoxMode.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(17, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Current Mode:"
        '
        'ButtonM1
        '
        Me.ButtonM1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM1.ForeColor = System.Drawing.Color.White
        Me.ButtonM1.Location = New System.Drawing.Point(3, 3)
        Me.ButtonM1.Name = "ButtonM1"
        Me.ButtonM1.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM1.TabIndex = 0
        Me.ButtonM1.Text = "1"
        Me.ButtonM1.UseVisualStyleBackColor = False
        '
        'ButtonM2
        '
        Me.ButtonM2.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM2.ForeColor = System.Drawing.Color.White
        Me.ButtonM2.Location = New System.Drawing.Point(53, 3)
        Me.ButtonM2.Name = "ButtonM2"
        Me.ButtonM2.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM2.TabIndex = 1
        Me.ButtonM2.Text = "2"
        Me.ButtonM2.UseVisualStyleBackColor = False
        '
        'ButtonM3
        '
        Me.ButtonM3.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM3.ForeColor = System.Drawing.Color.White
        Me.ButtonM3.Location = New System.Drawing.Point(103, 3)
        Me.ButtonM3.Name = "ButtonM3"
        Me.ButtonM3.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM3.TabIndex = 2
        Me.ButtonM3.Text = "3"
        Me.ButtonM3.UseVisualStyleBackColor = False
        '
        'ButtonMA
        '
        Me.ButtonMA.BackColor = System.Drawing.Color.Red
        Me.ButtonMA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMA.ForeColor = System.Drawing.Color.White
        Me.ButtonMA.Location = New System.Drawing.Point(153, 3)
        Me.ButtonMA.Name = "ButtonMA"
        Me.ButtonMA.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMA.TabIndex = 3
        Me.ButtonMA.Text = "A"
        Me.ButtonMA.UseVisualStyleBackColor = False
        '
        'ButtonM4
        '
        Me.ButtonM4.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM4.ForeColor = System.Drawing.Color.White
        Me.ButtonM4.Location = New System.Drawing.Point(3, 53)
        Me.ButtonM4.Name = "ButtonM4"
        Me.ButtonM4.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM4.TabIndex = 4
        Me.ButtonM4.Text = "4"
        Me.ButtonM4.UseVisualStyleBackColor = False
        '
        'ButtonM7
        '
        Me.ButtonM7.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM7.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM7.ForeColor = System.Drawing.Color.White
        Me.ButtonM7.Location = New System.Drawing.Point(3, 103)
        Me.ButtonM7.Name = "ButtonM7"
        Me.ButtonM7.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM7.TabIndex = 8
        Me.ButtonM7.Text = "7"
        Me.ButtonM7.UseVisualStyleBackColor = False
        '
        'ButtonM5
        '
        Me.ButtonM5.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM5.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM5.ForeColor = System.Drawing.Color.White
        Me.ButtonM5.Location = New System.Drawing.Point(53, 53)
        Me.ButtonM5.Name = "ButtonM5"
        Me.ButtonM5.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM5.TabIndex = 5
        Me.ButtonM5.Text = "5"
        Me.ButtonM5.UseVisualStyleBackColor = False
        '
        'ButtonM8
        '
        Me.ButtonM8.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM8.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM8.ForeColor = System.Drawing.Color.White
        Me.ButtonM8.Location = New System.Drawing.Point(53, 103)
        Me.ButtonM8.Name = "ButtonM8"
        Me.ButtonM8.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM8.TabIndex = 9
        Me.ButtonM8.Text = "8"
        Me.ButtonM8.UseVisualStyleBackColor = False
        '
        'ButtonM6
        '
        Me.ButtonM6.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM6.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM6.ForeColor = System.Drawing.Color.White
        Me.ButtonM6.Location = New System.Drawing.Point(103, 53)
        Me.ButtonM6.Name = "ButtonM6"
        Me.ButtonM6.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM6.TabIndex = 6
        Me.ButtonM6.Text = "6"
        Me.ButtonM6.UseVisualStyleBackColor = False
        '
        'ButtonMAst
        '
        Me.ButtonMAst.BackColor = System.Drawing.Color.Red
        Me.ButtonMAst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMAst.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMAst.ForeColor = System.Drawing.Color.White
        Me.ButtonMAst.Location = New System.Drawing.Point(3, 153)
        Me.ButtonMAst.Name = "ButtonMAst"
        Me.ButtonMAst.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMAst.TabIndex = 12
        Me.ButtonMAst.Text = "*"
        Me.ButtonMAst.UseVisualStyleBackColor = False
        '
        'ButtonM9
        '
        Me.ButtonM9.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM9.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM9.ForeColor = System.Drawing.Color.White
        Me.ButtonM9.Location = New System.Drawing.Point(103, 103)
        Me.ButtonM9.Name = "ButtonM9"
        Me.ButtonM9.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM9.TabIndex = 10
        Me.ButtonM9.Text = "9"
        Me.ButtonM9.UseVisualStyleBackColor = False
        '
        'ButtonM0
        '
        Me.ButtonM0.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonM0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonM0.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonM0.ForeColor = System.Drawing.Color.White
        Me.ButtonM0.Location = New System.Drawing.Point(53, 153)
        Me.ButtonM0.Name = "ButtonM0"
        Me.ButtonM0.Size = New System.Drawing.Size(44, 44)
        Me.ButtonM0.TabIndex = 13
        Me.ButtonM0.Text = "0"
        Me.ButtonM0.UseVisualStyleBackColor = False
        '
        'ButtonMB
        '
        Me.ButtonMB.BackColor = System.Drawing.Color.Red
        Me.ButtonMB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMB.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMB.ForeColor = System.Drawing.Color.White
        Me.ButtonMB.Location = New System.Drawing.Point(153, 53)
        Me.ButtonMB.Name = "ButtonMB"
        Me.ButtonMB.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMB.TabIndex = 7
        Me.ButtonMB.Text = "B"
        Me.ButtonMB.UseVisualStyleBackColor = False
        '
        'ButtonMSharp
        '
        Me.ButtonMSharp.BackColor = System.Drawing.Color.Red
        Me.ButtonMSharp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMSharp.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMSharp.ForeColor = System.Drawing.Color.White
        Me.ButtonMSharp.Location = New System.Drawing.Point(103, 153)
        Me.ButtonMSharp.Name = "ButtonMSharp"
        Me.ButtonMSharp.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMSharp.TabIndex = 14
        Me.ButtonMSharp.Text = "#"
        Me.ButtonMSharp.UseVisualStyleBackColor = False
        '
        'ButtonMC
        '
        Me.ButtonMC.BackColor = System.Drawing.Color.Red
        Me.ButtonMC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMC.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMC.ForeColor = System.Drawing.Color.White
        Me.ButtonMC.Location = New System.Drawing.Point(153, 103)
        Me.ButtonMC.Name = "ButtonMC"
        Me.ButtonMC.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMC.TabIndex = 11
        Me.ButtonMC.Text = "C"
        Me.ButtonMC.UseVisualStyleBackColor = False
        '
        'ButtonMD
        '
        Me.ButtonMD.BackColor = System.Drawing.Color.Red
        Me.ButtonMD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMD.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMD.ForeColor = System.Drawing.Color.White
        Me.ButtonMD.Location = New System.Drawing.Point(153, 153)
        Me.ButtonMD.Name = "ButtonMD"
        Me.ButtonMD.Size = New System.Drawing.Size(44, 44)
        Me.ButtonMD.TabIndex = 15
        Me.ButtonMD.Text = "D"
        Me.ButtonMD.UseVisualStyleBackColor = False
        '
        'Panel4x4
        '
        Me.Panel4x4.BackColor = System.Drawing.Color.Black
        Me.Panel4x4.Controls.Add(Me.ButtonMD)
        Me.Panel4x4.Controls.Add(Me.ButtonMC)
        Me.Panel4x4.Controls.Add(Me.ButtonMSharp)
        Me.Panel4x4.Controls.Add(Me.ButtonMB)
        Me.Panel4x4.Controls.Add(Me.ButtonM0)
        Me.Panel4x4.Controls.Add(Me.ButtonM9)
        Me.Panel4x4.Controls.Add(Me.ButtonMAst)
        Me.Panel4x4.Controls.Add(Me.ButtonM6)
        Me.Panel4x4.Controls.Add(Me.ButtonM8)
        Me.Panel4x4.Controls.Add(Me.ButtonM5)
        Me.Panel4x4.Controls.Add(Me.ButtonM7)
        Me.Panel4x4.Controls.Add(Me.ButtonM4)
        Me.Panel4x4.Controls.Add(Me.ButtonMA)
        Me.Panel4x4.Controls.Add(Me.ButtonM3)
        Me.Panel4x4.Controls.Add(Me.ButtonM2)
        Me.Panel4x4.Controls.Add(Me.ButtonM1)
        Me.Panel4x4.Location = New System.Drawing.Point(7, 125)
        Me.Panel4x4.Name = "Panel4x4"
        Me.Panel4x4.Size = New System.Drawing.Size(200, 200)
        Me.Panel4x4.TabIndex = 44
        '
        'ButtonI8
        '
        Me.ButtonI8.BackColor = System.Drawing.Color.White
        Me.ButtonI8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI8.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI8.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI8.Location = New System.Drawing.Point(269, 122)
        Me.ButtonI8.Name = "ButtonI8"
        Me.ButtonI8.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI8.TabIndex = 27
        Me.ButtonI8.Text = "8"
        Me.ButtonI8.UseVisualStyleBackColor = False
        '
        'ButtonI4
        '
        Me.ButtonI4.BackColor = System.Drawing.Color.White
        Me.ButtonI4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI4.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI4.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI4.Location = New System.Drawing.Point(420, 164)
        Me.ButtonI4.Name = "ButtonI4"
        Me.ButtonI4.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI4.TabIndex = 23
        Me.ButtonI4.Text = "4"
        Me.ButtonI4.UseVisualStyleBackColor = False
        '
        'ButtonI7
        '
        Me.ButtonI7.BackColor = System.Drawing.Color.White
        Me.ButtonI7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI7.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI7.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI7.Location = New System.Drawing.Point(307, 122)
        Me.ButtonI7.Name = "ButtonI7"
        Me.ButtonI7.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI7.TabIndex = 26
        Me.ButtonI7.Text = "7"
        Me.ButtonI7.UseVisualStyleBackColor = False
        '
        'ButtonI9
        '
        Me.ButtonI9.BackColor = System.Drawing.Color.White
        Me.ButtonI9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI9.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI9.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI9.Location = New System.Drawing.Point(231, 122)
        Me.ButtonI9.Name = "ButtonI9"
        Me.ButtonI9.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI9.TabIndex = 28
        Me.ButtonI9.Text = "9"
        Me.ButtonI9.UseVisualStyleBackColor = False
        '
        'ButtonI3
        '
        Me.ButtonI3.BackColor = System.Drawing.Color.White
        Me.ButtonI3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI3.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI3.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI3.Location = New System.Drawing.Point(420, 206)
        Me.ButtonI3.Name = "ButtonI3"
        Me.ButtonI3.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI3.TabIndex = 22
        Me.ButtonI3.Text = "3"
        Me.ButtonI3.UseVisualStyleBackColor = False
        '
        'ButtonI6
        '
        Me.ButtonI6.BackColor = System.Drawing.Color.White
        Me.ButtonI6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI6.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI6.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI6.Location = New System.Drawing.Point(345, 122)
        Me.ButtonI6.Name = "ButtonI6"
        Me.ButtonI6.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI6.TabIndex = 25
        Me.ButtonI6.Text = "6"
        Me.ButtonI6.UseVisualStyleBackColor = False
        '
        'ButtonI2
        '
        Me.ButtonI2.BackColor = System.Drawing.Color.White
        Me.ButtonI2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI2.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI2.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI2.Location = New System.Drawing.Point(420, 248)
        Me.ButtonI2.Name = "ButtonI2"
        Me.ButtonI2.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI2.TabIndex = 21
        Me.ButtonI2.Text = "2"
        Me.ButtonI2.UseVisualStyleBackColor = False
        '
        'ButtonI5
        '
        Me.ButtonI5.BackColor = System.Drawing.Color.White
        Me.ButtonI5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI5.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI5.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI5.Location = New System.Drawing.Point(383, 122)
        Me.ButtonI5.Name = "ButtonI5"
        Me.ButtonI5.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI5.TabIndex = 24
        Me.ButtonI5.Text = "5"
        Me.ButtonI5.UseVisualStyleBackColor = False
        '
        'ButtonI1
        '
        Me.ButtonI1.BackColor = System.Drawing.Color.White
        Me.ButtonI1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonI1.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonI1.ForeColor = System.Drawing.Color.Peru
        Me.ButtonI1.Location = New System.Drawing.Point(383, 290)
        Me.ButtonI1.Name = "ButtonI1"
        Me.ButtonI1.Size = New System.Drawing.Size(36, 36)
        Me.ButtonI1.TabIndex = 20
        Me.ButtonI1.Text = "1"
        Me.ButtonI1.UseVisualStyleBackColor = False
        '
        'ButtonILeft
        '
        Me.ButtonILeft.BackColor = System.Drawing.Color.White
        Me.ButtonILeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonILeft.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonILeft.ForeColor = System.Drawing.Color.Peru
        Me.ButtonILeft.Location = New System.Drawing.Point(345, 290)
        Me.ButtonILeft.Name = "ButtonILeft"
        Me.ButtonILeft.Size = New System.Drawing.Size(36, 36)
        Me.ButtonILeft.TabIndex = 19
        Me.ButtonILeft.Text = "◀"
        Me.ButtonILeft.UseVisualStyleBackColor = False
        '
        'ButtonIDown
        '
        Me.ButtonIDown.BackColor = System.Drawing.Color.White
        Me.ButtonIDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonIDown.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonIDown.ForeColor = System.Drawing.Color.Peru
        Me.ButtonIDown.Location = New System.Drawing.Point(307, 290)
        Me.ButtonIDown.Name = "ButtonIDown"
        Me.ButtonIDown.Size = New System.Drawing.Size(36, 36)
        Me.ButtonIDown.TabIndex = 18
        Me.ButtonIDown.Text = "▼"
        Me.ButtonIDown.UseVisualStyleBackColor = False
        '
        'ButtonIRight
        '
        Me.ButtonIRight.BackColor = System.Drawing.Color.White
        Me.ButtonIRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonIRight.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonIRight.ForeColor = System.Drawing.Color.Peru
        Me.ButtonIRight.Location = New System.Drawing.Point(269, 290)
        Me.ButtonIRight.Name = "ButtonIRight"
        Me.ButtonIRight.Size = New System.Drawing.Size(36, 36)
        Me.ButtonIRight.TabIndex = 17
        Me.ButtonIRight.Text = "▶"
        Me.ButtonIRight.UseVisualStyleBackColor = False
        '
        'ButtonIUp
        '
        Me.ButtonIUp.BackColor = System.Drawing.Color.White
        Me.ButtonIUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonIUp.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonIUp.ForeColor = System.Drawing.Color.Peru
        Me.ButtonIUp.Location = New System.Drawing.Point(231, 290)
        Me.ButtonIUp.Name = "ButtonIUp"
        Me.ButtonIUp.Size = New System.Drawing.Size(36, 36)
        Me.ButtonIUp.TabIndex = 16
        Me.ButtonIUp.Text = "▲"
        Me.ButtonIUp.UseVisualStyleBackColor = False
        '
        'LabelKeyPad
        '
        Me.LabelKeyPad.AutoSize = True
        Me.LabelKeyPad.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelKeyPad.Location = New System.Drawing.Point(73, 98)
        Me.LabelKeyPad.Name = "LabelKeyPad"
        Me.LabelKeyPad.Size = New System.Drawing.Size(81, 24)
        Me.LabelKeyPad.TabIndex = 50
        Me.LabelKeyPad.Text = "KeyPad"
        '
        'LabelMini
        '
        Me.LabelMini.AutoSize = True
        Me.LabelMini.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMini.Location = New System.Drawing.Point(286, 98)
        Me.LabelMini.Name = "LabelMini"
        Me.LabelMini.Size = New System.Drawing.Size(95, 24)
        Me.LabelMini.TabIndex = 51
        Me.LabelMini.Text = "USB Mini"
        '
        'USBMiniKeyv4MatrixView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelMini)
        Me.Controls.Add(Me.LabelKeyPad)
        Me.Controls.Add(Me.ButtonILeft)
        Me.Controls.Add(Me.ButtonIDown)
        Me.Controls.Add(Me.ButtonIRight)
        Me.Controls.Add(Me.ButtonIUp)
        Me.Controls.Add(Me.ButtonI8)
        Me.Controls.Add(Me.Panel4x4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonI7)
        Me.Controls.Add(Me.ButtonI4)
        Me.Controls.Add(Me.ButtonI9)
        Me.Controls.Add(Me.ComboBoxMode)
        Me.Controls.Add(Me.ButtonI6)
        Me.Controls.Add(Me.CheckShiftMode)
        Me.Controls.Add(Me.ButtonI5)
        Me.Controls.Add(Me.CheckShiftKey)
        Me.Controls.Add(Me.CheckRG)
        Me.Controls.Add(Me.ButtonI3)
        Me.Controls.Add(Me.CheckRA)
        Me.Controls.Add(Me.CheckRS)
        Me.Controls.Add(Me.ButtonI2)
        Me.Controls.Add(Me.CheckRC)
        Me.Controls.Add(Me.CheckLG)
        Me.Controls.Add(Me.ButtonI1)
        Me.Controls.Add(Me.CheckLA)
        Me.Controls.Add(Me.CheckLS)
        Me.Controls.Add(Me.CheckLC)
        Me.Controls.Add(Me.ComboKeys)
        Me.Controls.Add(Me.CheckActive)
        Me.Controls.Add(Me.LblSelectButton)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "USBMiniKeyv4MatrixView"
        Me.Size = New System.Drawing.Size(680, 373)
        Me.Panel4x4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckShiftMode As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShiftKey As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLG As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLC As System.Windows.Forms.CheckBox
    Friend WithEvents ComboKeys As System.Windows.Forms.ComboBox
    Friend WithEvents CheckActive As System.Windows.Forms.CheckBox
    Friend WithEvents LblSelectButton As System.Windows.Forms.Label
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonM1 As System.Windows.Forms.Button
    Friend WithEvents ButtonM2 As System.Windows.Forms.Button
    Friend WithEvents ButtonM3 As System.Windows.Forms.Button
    Friend WithEvents ButtonMA As System.Windows.Forms.Button
    Friend WithEvents ButtonM4 As System.Windows.Forms.Button
    Friend WithEvents ButtonM7 As System.Windows.Forms.Button
    Friend WithEvents ButtonM5 As System.Windows.Forms.Button
    Friend WithEvents ButtonM8 As System.Windows.Forms.Button
    Friend WithEvents ButtonM6 As System.Windows.Forms.Button
    Friend WithEvents ButtonMAst As System.Windows.Forms.Button
    Friend WithEvents ButtonM9 As System.Windows.Forms.Button
    Friend WithEvents ButtonM0 As System.Windows.Forms.Button
    Friend WithEvents ButtonMB As System.Windows.Forms.Button
    Friend WithEvents ButtonMSharp As System.Windows.Forms.Button
    Friend WithEvents ButtonMC As System.Windows.Forms.Button
    Friend WithEvents ButtonMD As System.Windows.Forms.Button
    Friend WithEvents Panel4x4 As System.Windows.Forms.Panel
    Friend WithEvents ButtonI8 As System.Windows.Forms.Button
    Friend WithEvents ButtonI4 As System.Windows.Forms.Button
    Friend WithEvents ButtonI7 As System.Windows.Forms.Button
    Friend WithEvents ButtonI9 As System.Windows.Forms.Button
    Friend WithEvents ButtonI3 As System.Windows.Forms.Button
    Friend WithEvents ButtonI6 As System.Windows.Forms.Button
    Friend WithEvents ButtonI2 As System.Windows.Forms.Button
    Friend WithEvents ButtonI5 As System.Windows.Forms.Button
    Friend WithEvents ButtonI1 As System.Windows.Forms.Button
    Friend WithEvents ButtonILeft As System.Windows.Forms.Button
    Friend WithEvents ButtonIDown As System.Windows.Forms.Button
    Friend WithEvents ButtonIRight As System.Windows.Forms.Button
    Friend WithEvents ButtonIUp As System.Windows.Forms.Button
    Friend WithEvents LabelKeyPad As System.Windows.Forms.Label
    Friend WithEvents LabelMini As System.Windows.Forms.Label
End Class
