<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TmrDevices = New System.Windows.Forms.Timer(Me.components)
        Me.LblNoDevices = New System.Windows.Forms.Label()
        Me.PanelDevices = New System.Windows.Forms.Panel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ArchivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpcionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LenguageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpanishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortugueseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PermitirAudioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckUpdatesOnStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblDeviceList = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TmrDevices
        '
        Me.TmrDevices.Interval = 3000
        '
        'LblNoDevices
        '
        Me.LblNoDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoDevices.Location = New System.Drawing.Point(110, 6)
        Me.LblNoDevices.Name = "LblNoDevices"
        Me.LblNoDevices.Size = New System.Drawing.Size(680, 373)
        Me.LblNoDevices.TabIndex = 16
        Me.LblNoDevices.Text = "Conecte un dispositivo USB Puzzle"
        Me.LblNoDevices.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelDevices
        '
        Me.PanelDevices.AutoScroll = True
        Me.PanelDevices.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDevices.Location = New System.Drawing.Point(3, 53)
        Me.PanelDevices.Name = "PanelDevices"
        Me.PanelDevices.Size = New System.Drawing.Size(101, 315)
        Me.PanelDevices.TabIndex = 20
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(794, 24)
        Me.MenuStrip1.TabIndex = 21
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ArchivoToolStripMenuItem
        '
        Me.ArchivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpcionesToolStripMenuItem, Me.SalirToolStripMenuItem})
        Me.ArchivoToolStripMenuItem.Name = "ArchivoToolStripMenuItem"
        Me.ArchivoToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ArchivoToolStripMenuItem.Text = "&Archivo"
        '
        'OpcionesToolStripMenuItem
        '
        Me.OpcionesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LenguageToolStripMenuItem, Me.PermitirAudioToolStripMenuItem, Me.CheckUpdatesOnStartupToolStripMenuItem})
        Me.OpcionesToolStripMenuItem.Name = "OpcionesToolStripMenuItem"
        Me.OpcionesToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OpcionesToolStripMenuItem.Text = "&Opciones"
        '
        'LenguageToolStripMenuItem
        '
        Me.LenguageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnglishToolStripMenuItem, Me.SpanishToolStripMenuItem, Me.PortugueseToolStripMenuItem})
        Me.LenguageToolStripMenuItem.Name = "LenguageToolStripMenuItem"
        Me.LenguageToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.LenguageToolStripMenuItem.Text = "&Lenguage"
        '
        'EnglishToolStripMenuItem
        '
        Me.EnglishToolStripMenuItem.CheckOnClick = True
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        Me.EnglishToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.EnglishToolStripMenuItem.Text = "&English"
        '
        'SpanishToolStripMenuItem
        '
        Me.SpanishToolStripMenuItem.CheckOnClick = True
        Me.SpanishToolStripMenuItem.Name = "SpanishToolStripMenuItem"
        Me.SpanishToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.SpanishToolStripMenuItem.Text = "&Spanish"
        '
        'PortugueseToolStripMenuItem
        '
        Me.PortugueseToolStripMenuItem.CheckOnClick = True
        Me.PortugueseToolStripMenuItem.Name = "PortugueseToolStripMenuItem"
        Me.PortugueseToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.PortugueseToolStripMenuItem.Text = "&Portuguese"
        '
        'PermitirAudioToolStripMenuItem
        '
        Me.PermitirAudioToolStripMenuItem.CheckOnClick = True
        Me.PermitirAudioToolStripMenuItem.Name = "PermitirAudioToolStripMenuItem"
        Me.PermitirAudioToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.PermitirAudioToolStripMenuItem.Text = "Permitir &Audio"
        '
        'CheckUpdatesOnStartupToolStripMenuItem
        '
        Me.CheckUpdatesOnStartupToolStripMenuItem.CheckOnClick = True
        Me.CheckUpdatesOnStartupToolStripMenuItem.Name = "CheckUpdatesOnStartupToolStripMenuItem"
        Me.CheckUpdatesOnStartupToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.CheckUpdatesOnStartupToolStripMenuItem.Text = "Buscar Actualizaciones al inicio"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SalirToolStripMenuItem.Text = "&Salir"
        '
        'LblDeviceList
        '
        Me.LblDeviceList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDeviceList.Location = New System.Drawing.Point(3, 24)
        Me.LblDeviceList.Name = "LblDeviceList"
        Me.LblDeviceList.Size = New System.Drawing.Size(101, 21)
        Me.LblDeviceList.TabIndex = 22
        Me.LblDeviceList.Text = "Dispositivos:"
        Me.LblDeviceList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(794, 380)
        Me.Controls.Add(Me.LblDeviceList)
        Me.Controls.Add(Me.PanelDevices)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.LblNoDevices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "USB Puzzle Configuration Tool"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TmrDevices As System.Windows.Forms.Timer
    Friend WithEvents LblNoDevices As System.Windows.Forms.Label
    Friend WithEvents PanelDevices As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ArchivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpcionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PermitirAudioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblDeviceList As System.Windows.Forms.Label
    Friend WithEvents LenguageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpanishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortugueseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckUpdatesOnStartupToolStripMenuItem As ToolStripMenuItem
End Class
