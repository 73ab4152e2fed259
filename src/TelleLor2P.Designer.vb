<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TelleLor2P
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
        Me.components = New System.ComponentModel.Container()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.ButtonNANC = New System.Windows.Forms.Button()
        Me.ButtonFactorySettings = New System.Windows.Forms.Button()
        Me.ButtonSendData = New System.Windows.Forms.Button()
        Me.TmrDetect = New System.Windows.Forms.Timer(Me.components)
        Me.ChkInitialAFConfig = New System.Windows.Forms.CheckBox()
        Me.TrackBarTurboSpeed = New System.Windows.Forms.TrackBar()
        Me.LblShotsPerSecond = New System.Windows.Forms.Label()
        Me.LblFiresPerSecond = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ViewJoystickPOVDigButt2 = New TelleLor.ViewJoystickPOVDigButt()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ViewJoystickPOVDigButt = New TelleLor.ViewJoystickPOVDigButt()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ButtonIdentify = New System.Windows.Forms.Button()
        CType(Me.TrackBarTurboSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblInfo
        '
        Me.LblInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.Location = New System.Drawing.Point(244, 13)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(328, 19)
        Me.LblInfo.TabIndex = 1
        Me.LblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonNANC
        '
        Me.ButtonNANC.Location = New System.Drawing.Point(283, 327)
        Me.ButtonNANC.Name = "ButtonNANC"
        Me.ButtonNANC.Size = New System.Drawing.Size(139, 40)
        Me.ButtonNANC.TabIndex = 19
        Me.ButtonNANC.Text = "Autodetección de entradas NA y NC"
        Me.ButtonNANC.UseVisualStyleBackColor = True
        '
        'ButtonFactorySettings
        '
        Me.ButtonFactorySettings.Location = New System.Drawing.Point(428, 327)
        Me.ButtonFactorySettings.Name = "ButtonFactorySettings"
        Me.ButtonFactorySettings.Size = New System.Drawing.Size(144, 40)
        Me.ButtonFactorySettings.TabIndex = 20
        Me.ButtonFactorySettings.Text = "Establecer configuración de &fábrica"
        Me.ButtonFactorySettings.UseVisualStyleBackColor = True
        '
        'ButtonSendData
        '
        Me.ButtonSendData.Location = New System.Drawing.Point(133, 327)
        Me.ButtonSendData.Name = "ButtonSendData"
        Me.ButtonSendData.Size = New System.Drawing.Size(144, 40)
        Me.ButtonSendData.TabIndex = 18
        Me.ButtonSendData.Text = "&Establecer configuración actual"
        Me.ButtonSendData.UseVisualStyleBackColor = True
        '
        'TmrDetect
        '
        Me.TmrDetect.Interval = 7000
        '
        'ChkInitialAFConfig
        '
        Me.ChkInitialAFConfig.Location = New System.Drawing.Point(578, 301)
        Me.ChkInitialAFConfig.Name = "ChkInitialAFConfig"
        Me.ChkInitialAFConfig.Size = New System.Drawing.Size(100, 72)
        Me.ChkInitialAFConfig.TabIndex = 22
        Me.ChkInitialAFConfig.Text = "Permitir activación / desactivación autodisparo al inicio"
        Me.ChkInitialAFConfig.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkInitialAFConfig.UseVisualStyleBackColor = True
        '
        'TrackBarTurboSpeed
        '
        Me.TrackBarTurboSpeed.AutoSize = False
        Me.TrackBarTurboSpeed.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TrackBarTurboSpeed.Location = New System.Drawing.Point(608, 47)
        Me.TrackBarTurboSpeed.Maximum = 17
        Me.TrackBarTurboSpeed.Minimum = 1
        Me.TrackBarTurboSpeed.Name = "TrackBarTurboSpeed"
        Me.TrackBarTurboSpeed.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBarTurboSpeed.Size = New System.Drawing.Size(45, 214)
        Me.TrackBarTurboSpeed.TabIndex = 21
        Me.TrackBarTurboSpeed.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBarTurboSpeed.Value = 1
        '
        'LblShotsPerSecond
        '
        Me.LblShotsPerSecond.Location = New System.Drawing.Point(582, 13)
        Me.LblShotsPerSecond.Name = "LblShotsPerSecond"
        Me.LblShotsPerSecond.Size = New System.Drawing.Size(100, 31)
        Me.LblShotsPerSecond.TabIndex = 23
        Me.LblShotsPerSecond.Text = "Disparos del turbo por segundo:"
        Me.LblShotsPerSecond.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFiresPerSecond
        '
        Me.LblFiresPerSecond.Location = New System.Drawing.Point(582, 264)
        Me.LblFiresPerSecond.Name = "LblFiresPerSecond"
        Me.LblFiresPerSecond.Size = New System.Drawing.Size(100, 37)
        Me.LblFiresPerSecond.TabIndex = 24
        Me.LblFiresPerSecond.Text = "Aprox. ? disparos por segundo"
        Me.LblFiresPerSecond.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ViewJoystickPOVDigButt2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(555, 286)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Player 2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ViewJoystickPOVDigButt2
        '
        Me.ViewJoystickPOVDigButt2.id = -1
        Me.ViewJoystickPOVDigButt2.Location = New System.Drawing.Point(3, 6)
        Me.ViewJoystickPOVDigButt2.Name = "ViewJoystickPOVDigButt2"
        Me.ViewJoystickPOVDigButt2.nameText = "Player"
        Me.ViewJoystickPOVDigButt2.Size = New System.Drawing.Size(562, 284)
        Me.ViewJoystickPOVDigButt2.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ViewJoystickPOVDigButt)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(555, 286)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Player 1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ViewJoystickPOVDigButt
        '
        Me.ViewJoystickPOVDigButt.id = -1
        Me.ViewJoystickPOVDigButt.Location = New System.Drawing.Point(3, 6)
        Me.ViewJoystickPOVDigButt.Name = "ViewJoystickPOVDigButt"
        Me.ViewJoystickPOVDigButt.nameText = "Player"
        Me.ViewJoystickPOVDigButt.Size = New System.Drawing.Size(562, 284)
        Me.ViewJoystickPOVDigButt.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(13, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(563, 312)
        Me.TabControl1.TabIndex = 0
        '
        'ButtonIdentify
        '
        Me.ButtonIdentify.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonIdentify.Location = New System.Drawing.Point(17, 327)
        Me.ButtonIdentify.Name = "ButtonIdentify"
        Me.ButtonIdentify.Size = New System.Drawing.Size(110, 40)
        Me.ButtonIdentify.TabIndex = 25
        Me.ButtonIdentify.Text = "&Identificar"
        Me.ButtonIdentify.UseVisualStyleBackColor = True
        '
        'TelleLor2P
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.ButtonIdentify)
        Me.Controls.Add(Me.LblFiresPerSecond)
        Me.Controls.Add(Me.LblShotsPerSecond)
        Me.Controls.Add(Me.TrackBarTurboSpeed)
        Me.Controls.Add(Me.ChkInitialAFConfig)
        Me.Controls.Add(Me.ButtonNANC)
        Me.Controls.Add(Me.ButtonFactorySettings)
        Me.Controls.Add(Me.ButtonSendData)
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Name = "TelleLor2P"
        Me.Size = New System.Drawing.Size(680, 373)
        CType(Me.TrackBarTurboSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ViewJoystickPOVDigButt1 As ViewJoystickPOVDigButt
    Friend WithEvents LblInfo As Label
    Friend WithEvents ButtonNANC As Button
    Friend WithEvents ButtonFactorySettings As Button
    Friend WithEvents ButtonSendData As Button
    Friend WithEvents TmrDetect As Timer
    Friend WithEvents ChkInitialAFConfig As CheckBox
    Friend WithEvents TrackBarTurboSpeed As TrackBar
    Friend WithEvents LblShotsPerSecond As Label
    Friend WithEvents LblFiresPerSecond As Label
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents ViewJoystickPOVDigButt2 As ViewJoystickPOVDigButt
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents ViewJoystickPOVDigButt As ViewJoystickPOVDigButt
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents ButtonIdentify As Button
End Class
