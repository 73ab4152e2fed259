''' <summary>
''' Draws one digital button as a user control. Two concentric ovals show the pressed state through
''' the inner fill, a name label sits underneath, and up to three flat toggle buttons for Turbo,
''' Special and Active are stacked above. initialize must run before any state update, because it
''' stores the color set and subscribes to the model's changed event. After that, modelChanged
''' routes each change reason to setMode, setCapabilities, setState or setActivate. Clicks on the
''' toggles travel the other way and write BackgroundMode or activate on the watched model. Load
''' attaches the child controls, and RecalculateDraws lays them out again after each resize.
''' </summary>
Public Class ViewDigitalButton
    ''' <summary>
    ''' Hosts the two oval shapes; it is attached to the control only in Load, after both ovals have
    ''' been given to it.
    ''' </summary>
    Private sc As New Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private innerCircle As New PowerPacks.OvalShape
    Private outerCircle As New PowerPacks.OvalShape
    Private nameText As New Label
    Private WithEvents turboChk As New CheckBox
    Private WithEvents specialChk As New CheckBox
    Private WithEvents activeChk As New CheckBox
    Private buttonName As String = Nothing
    Private buttonDesc As String = Nothing
    ''' <summary>
    ''' Fill colors that setState chooses from; they are set only through initialize.
    ''' </summary>
    Private colors As buttonColors

    ''' <summary>
    ''' Model this view mirrors and writes back to. It is Nothing until watchTo runs, and setState
    ''' and the toggle handlers expect it to be set.
    ''' </summary>
    Private _modelWatched As DigitalButton

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Children are attached here rather than in the constructor. The label text is taken from
    ''' buttonName, so a description assigned before Load still shows. Each toggle gets the full
    ''' control width and a fixed 22-pixel height, and its checked color marks the mode.
    ''' </summary>
    Private Sub DigitalButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nameText.AutoSize = False
        nameText.Text = buttonName
        nameText.TextAlign = ContentAlignment.TopCenter
        nameText.Parent = Me

        With activeChk
            .Text = "Active"
            .Width = Me.Width
            .Height = 22
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.LightGreen
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        With specialChk
            .Text = "Special"
            .Width = Me.Width
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.Red
            .Height = 22
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        With turboChk
            .Text = "Turbo"
            .Width = Me.Width
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.Yellow
            .Height = 22
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
        End With

        innerCircle.FillStyle = -1
        innerCircle.FillColor = Color.DimGray
        innerCircle.Enabled = False
        innerCircle.Parent = sc

        outerCircle.Enabled = False
        outerCircle.Parent = sc

        sc.Parent = Me

        'show elements
        innerCircle.Visible = True
        outerCircle.Visible = True
        nameText.Visible = True
        ' First layout; the Resize handler only lays out while the control is visible.
        Call RecalculateDraws()
    End Sub


    ''' <summary>
    ''' Order matters: setState reads both the colors and the watched model, so both must be stored
    ''' first. Capabilities are not applied here; callers push them through modelChanged.
    ''' </summary>
    Public Sub initialize(ByRef aModel As DigitalButton, ByVal aColors As buttonColors)
        colors = aColors
        watchTo(aModel)
        Call setMode(aModel.mode)
        Call setState(aModel.state)
    End Sub


    Private Sub DigitalButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles MyBase.Resize
        ' Skips layout while the control isn't visible, so sizing it beforehand has no effect
        ' until Load or a later resize.
        If Me.Visible Then
            Call RecalculateDraws()
        End If
    End Sub

    ''' <summary>
    ''' Lays out the children from the current width and height: the label along the bottom edge,
    ''' the toggles at full width, then the two circles above the label. Example with a 48 x 145
    ''' control: the outer oval is 44 x 44 at left 2, and the inner one is 44 / 1.3 rounded to 34 at
    ''' left 7. The inner top is 5 pixels below the outer top, so the two share a center.
    ''' </summary>
    Private Sub RecalculateDraws()
        Dim aSize As Single
        nameText.Width = Me.Width
        nameText.Top = Me.Height - nameText.Height
        aSize = calculateSize(nameText)
        ' The label font size is fitted to the text, and Bold is added to whatever style the font
        ' already has.
        nameText.Font = New Font(nameText.Font.Name, aSize, nameText.Font.Style Or FontStyle.Bold)
        turboChk.Width = Me.Width
        aSize = calculateSize(turboChk)
        aSize = 8
        turboChk.Font = New Font(turboChk.Font.Name, aSize, turboChk.Font.Style)
        specialChk.Width = Me.Width
        aSize = calculateSize(specialChk)
        aSize = 6.75
        specialChk.Font = New Font(specialChk.Font.Name, aSize, specialChk.Font.Style)
        activeChk.Width = Me.Width
        aSize = calculateSize(activeChk)
        aSize = 6.75
        activeChk.Font = New Font(activeChk.Font.Name, aSize, activeChk.Font.Style)

        ' Both ovals are sized from the width only, so a taller control just leaves more room
        ' above them for the toggles.
        outerCircle.Size = New Size(Me.Width - 4, Me.Width - 4)
        innerCircle.Size = New Size(outerCircle.Width / 1.3, outerCircle.Width / 1.3)
        innerCircle.Location = New Point((Me.Width - innerCircle.Width) / 2, Me.Height - nameText.Height - ((innerCircle.Height + outerCircle.Height) / 2) - 4)
        outerCircle.Location = New Point((Me.Width - outerCircle.Width) / 2, Me.Height - nameText.Height - (outerCircle.Height) - 4)
        ' Reapplies the model's mode to the toggles; this is skipped until a model is watched.
        If Not IsNothing(_modelWatched) Then Call setMode(_modelWatched.mode)
    End Sub

    ''' <summary>
    ''' Grows from 2.25 in 0.25 steps until the text no longer fits the view width or the control
    ''' height, then backs off 3.75, to no less than 2.25. Nothing or empty text keeps the current
    ''' size.
    ''' </summary>
    Private Function calculateSize(ByRef aLabel As Control) As Single
        Dim aFontSize As Single = 2.25 'arbitrary starting font
        If aLabel.Text = Nothing Then
            Return aLabel.Font.Size
        End If
        ' Measures with the font name alone in regular style, whatever style the control's own
        ' font uses.
        While Measure(aLabel.Text, aLabel.Font.Name, aFontSize).Width < Me.Width And _
         Measure(aLabel.Text, aLabel.Font.Name, aFontSize).Height < aLabel.Height
            aFontSize = aFontSize + 0.25
        End While
        ' For example, a loop that stops at 12 returns 8.25, and one that stops at 5 returns the
        ' floor of 2.25.
        Return Math.Max(aFontSize - 3.75F, 2.25F)
    End Function

    Public Property description() As String
        Get
            ' Reads back the label, not buttonName.
            Return nameText.Text
        End Get
        Set(ByVal value As String)
            ' Kept for Load, which sets the label text again.
            buttonName = value
            nameText.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Writing Checked fires the CheckStateChanged handlers whenever a box actually changes, so the
    ''' mode is also written back to the model's BackgroundMode. Clearing the other box first makes
    ''' the requested mode the last value written.
    ''' </summary>
    Public Sub setMode(ByVal aMode As buttonModes)
        'turbo & special are exclusive
        Select Case aMode
            Case buttonModes.turbo
                specialChk.Checked = False
                turboChk.Checked = True
            Case buttonModes.special
                turboChk.Checked = False
                specialChk.Checked = True
            Case Else
                turboChk.Checked = False
                specialChk.Checked = False
        End Select

    End Sub

    ''' <summary>
    ''' Shows only the toggles the capability allows and stacks them above the outer oval, so it
    ''' relies on outerCircle.Top from an earlier layout. When Turbo and Special are both shown,
    ''' Turbo sits 4 pixels above the oval. Special sits at outer top minus (22 + 22 + 6), which
    ''' leaves a 2-pixel gap between the two. activeChk is never repositioned here, and a value
    ''' outside these eight cases changes nothing.
    ''' </summary>
    Public Sub setCapabilities(ByVal capabilities As buttonCapabilities)
        Select Case capabilities
            Case buttonCapabilities.normal
                activeChk.Visible = False : turboChk.Visible = False : specialChk.Visible = False
            Case buttonCapabilities.normalTurbo
                activeChk.Visible = False : turboChk.Visible = True : specialChk.Visible = False
                turboChk.Top = outerCircle.Top - turboChk.Height - 4
            Case buttonCapabilities.normalSpecial
                activeChk.Visible = False : turboChk.Visible = False : specialChk.Visible = True
                specialChk.Top = outerCircle.Top - specialChk.Height - 4
            Case buttonCapabilities.normalTurboSpecial
                activeChk.Visible = False : turboChk.Visible = True : specialChk.Visible = True
                turboChk.Top = outerCircle.Top - turboChk.Height - 4
                specialChk.Top = outerCircle.Top - specialChk.Height - turboChk.Height - 6
            Case buttonCapabilities.normalActivate
                turboChk.Visible = False : activeChk.Visible = True : specialChk.Visible = False
            Case buttonCapabilities.normalTurboActivate
                activeChk.Visible = True : specialChk.Visible = False : turboChk.Visible = True
                turboChk.Top = outerCircle.Top - turboChk.Height - 4
            Case buttonCapabilities.normalSpecialActivate
                activeChk.Visible = True : turboChk.Visible = False : specialChk.Visible = True
                specialChk.Top = outerCircle.Top - specialChk.Height - 4
            Case buttonCapabilities.normalTurboSpecialActivate
                activeChk.Visible = True : turboChk.Visible = True : specialChk.Visible = True
                turboChk.Top = outerCircle.Top - turboChk.Height - 4
                specialChk.Top = outerCircle.Top - specialChk.Height - turboChk.Height - 6
        End Select
    End Sub

    ''' <summary>
    ''' Picks the inner fill from the watched model's mode, not from the toggles, and treats any
    ''' nonzero state as pressed. In normal mode an unpressed button keeps normalUnpressed. It
    ''' requires a watched model, so initialize or watchTo must come first.
    ''' </summary>
    Public Sub setState(ByVal aState As buttonStates)
        Dim theColor As Color
        theColor = colors.normalUnpressed
        Select Case _modelWatched.mode
            Case buttonModes.turbo
                If aState <> 0 Then
                    theColor = colors.turboPressed
                Else
                    theColor = colors.turboUnpressed
                End If
            Case buttonModes.special
                If aState <> 0 Then
                    theColor = colors.specialPressed
                Else
                    theColor = colors.specialUnpressed
                End If
            Case Else
                If aState <> 0 Then
                    theColor = colors.normalPressed
                End If
        End Select
        innerCircle.FillColor = theColor
    End Sub

    Public Sub setActivate(ByVal activate As Boolean)
        activeChk.Checked = activate
    End Sub

    ''' <summary>
    ''' Measures through a Graphics taken from a throwaway 1 x 1 bitmap, so no window is needed. The
    ''' size is rounded to whole pixels after the graphics, bitmap and font are disposed.
    ''' </summary>
    Private Function Measure(ByVal BannerText As String, ByVal FontName As String, _
    ByVal FontSize As Single) As Size
        Dim MeasureFont As Font = New Font(FontName, FontSize)
        Dim MeasureBitmap As New Bitmap(1, 1, _
            Imaging.PixelFormat.Format32bppArgb)
        Dim gr As Graphics = Graphics.FromImage(MeasureBitmap)
        Dim sz As SizeF = gr.MeasureString(BannerText, MeasureFont)
        Dim wid As Single = sz.Width
        Dim hgt As Single = sz.Height
        gr.Dispose()
        MeasureBitmap.Dispose()
        MeasureFont.Dispose()
        Return New Size(CInt(wid), CInt(hgt))
    End Function

    ''' <summary>
    ''' Subscribes modelChanged to the target's changed event; the reason the event carries decides
    ''' which part of the view is refreshed.
    ''' </summary>
    Public Sub watchTo(ByRef target As DigitalButton)
        _modelWatched = target
        AddHandler target.changed, AddressOf modelChanged
    End Sub
    ''' <summary>
    ''' Dispatches by reason. enable does nothing and unknown reasons return. all applies
    ''' capabilities, mode and state in that order, which is how a freshly built view is brought in
    ''' line with its model.
    ''' </summary>
    Public Sub modelChanged(ByRef sender As Object, ByRef reason As Global.TelleLor.ButtonEventArgs)
        If IsNothing(_modelWatched) Then
            Return
        End If
        Select Case reason.reason
            Case ButtonEventArgsReason.mode
                Me.setMode(_modelWatched.mode)
            Case ButtonEventArgsReason.capabilities
                Me.setCapabilities(_modelWatched.capabilities)
            Case ButtonEventArgsReason.enable
            Case ButtonEventArgsReason.state
                Me.setState(_modelWatched.state)
            Case ButtonEventArgsReason.logic
                'joysticks have no logic!:
                Me.setState(_modelWatched.state)
            Case ButtonEventArgsReason.activate
                Me.setActivate(_modelWatched.activate)
            Case ButtonEventArgsReason.all
                Me.setCapabilities(_modelWatched.capabilities)
                Me.setMode(_modelWatched.mode)
                Me.setState(_modelWatched.state)
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Unchecking Special first runs its handler, which writes normal; this handler then writes
    ''' turbo, so turbo is the value left on the model. Unchecking Turbo always writes normal; when
    ''' that comes from checking Special, Special's handler then overwrites it with special.
    ''' </summary>
    Private Sub turboChk_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles turboChk.CheckStateChanged
        If turboChk.Checked Then
            specialChk.Checked = False
            _modelWatched.BackgroundMode = buttonModes.turbo
        Else
            _modelWatched.BackgroundMode = buttonModes.normal
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Turbo handler with the two modes swapped, so checking Special leaves special on
    ''' the model as the last write.
    ''' </summary>
    Private Sub specialChk_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles specialChk.CheckStateChanged
        If specialChk.Checked Then
            turboChk.Checked = False
            _modelWatched.BackgroundMode = buttonModes.special
        Else
            _modelWatched.BackgroundMode = buttonModes.normal
        End If
    End Sub

    Private Sub activeChk_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles activeChk.CheckStateChanged
        ' Any change to the Active box, including one made through setActivate, writes the flag
        ' back to the model.
        _modelWatched.activate = activeChk.Checked
    End Sub

End Class
