' Draws an eight-way POV hat on a user control with PowerPacks shapes: a red knob and a thick line
' that run from the center toward one of eight directions. Load builds the shapes and four hidden
' "Active" toggle buttons on the top, right, bottom and left edges. initialize then binds a
' POV8Way model, whose changed event redraws the knob and copies its four activation flags into
' the toggles. Clicking a toggle writes its flag back through setActivate, and the model's show
' and hide events reveal or hide the toggles.
Imports Microsoft.VisualBasic.PowerPacks

Public Class ViewPOV8Way

    ''' <summary>
    ''' 8 * 8 gives a 64-pixel frame, which is centered in the 176 by 128 control at (56, 32).
    ''' </summary>
    Public Const POV_BORDER_SIZE As Integer = 8 * 8
    ''' <summary>
    ''' The knob is 48 pixels across, so when centered its top-left corner sits at (64, 40).
    ''' </summary>
    Public Const POV_SIZE As Integer = 48
    ''' <summary>
    ''' The knob and the end of the line move this many pixels from the center in every one of the
    ''' eight positions.
    ''' </summary>
    Public Const POV_DELTA As Integer = 32

    ''' <summary>
    ''' Set by initialize and Nothing until then, so the toggle handlers need initialize to have run
    ''' first.
    ''' </summary>
    Private _modelWatched As POV8Way

    ''' <summary>
    ''' The toggles for up, right, down and left map to activation indices 0, 1, 2 and 3.
    ''' </summary>
    Public WithEvents activeCheckUp As New CheckBox
    Public WithEvents activeCheckRight As New CheckBox
    Public WithEvents activeCheckDown As New CheckBox
    Public WithEvents activeCheckLeft As New CheckBox

    Dim POV As OvalShape
    Dim POV_JOYSTICK As LineShape
    Private Const myPosX As Integer = 140

    Private Sub POV8Way_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim shapeContainer As New ShapeContainer()

        ' 2.75 * 64 by 2 * 64 gives 176 by 128 pixels; all later centering is computed from this
        ' size.
        Me.Size = New System.Drawing.Size(2.75 * 64, 2 * 64)

        shapeContainer.Parent = Me

        ' Create a new RectangleShape and set its border and fill color.
        ' Call its SendToBack method.

        Dim rectangleShape As New RectangleShape(0, 0, shapeContainer.Width - 1, shapeContainer.Height - 1)

        rectangleShape.FillColor = Color.Black
        rectangleShape.BorderWidth = 2
        ' A transparent fill leaves only the rounded border, 2 pixels wide, as an outline.
        rectangleShape.FillStyle = FillStyle.Transparent
        rectangleShape.CornerRadius = 16
        rectangleShape.Enabled = True
        rectangleShape.Parent = shapeContainer
        rectangleShape.SendToBack()

        Dim POV_BORDER As New RectangleShape((Me.Width - POV_BORDER_SIZE) / 2, (Me.Height - POV_BORDER_SIZE) / 2, POV_BORDER_SIZE, POV_BORDER_SIZE)

        POV_BORDER.FillColor = Color.DimGray
        POV_BORDER.FillStyle = FillStyle.Solid
        POV_BORDER.CornerRadius = 8

        POV_BORDER.Enabled = False
        POV_BORDER.Parent = shapeContainer

        ' Set the checkbox up parameters
        With Me.activeCheckUp
            .Text = "Active"
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.LightGreen
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
            ' AutoSize measures the natural width of "Active"; that width is then kept and
            ' AutoSize turned off so that Height 22 holds.
            .AutoSize = True
            .Left = (shapeContainer.Width - .Width) / 2
            Dim myWith As Integer = .Width
            .AutoSize = False
            .Width = myWith
            .AutoSize = False
            .Height = 22
            .Top = 5
            .BringToFront()
            ' Stays hidden until the model raises show.
            .Visible = False

        End With

        ' Set the checkbox right parameters
        With Me.activeCheckRight
            .Text = "Active"
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.LightGreen
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
            ' Sits 5 pixels in from the right edge and is centered vertically.
            .Left = (shapeContainer.Width - .Width - 5)
            Dim myWith As Integer = .Width
            .AutoSize = False
            .Width = myWith
            .AutoSize = False
            .Height = 22
            .Top = (shapeContainer.Height - .Height) / 2
            .BringToFront()
            .Visible = False

        End With

        ' Set the checkbox down parameters
        With Me.activeCheckDown
            .Text = "Active"
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.LightGreen
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
            .Left = (shapeContainer.Width - .Width) / 2
            Dim myWith As Integer = .Width
            .AutoSize = False
            .Width = myWith
            .Height = 22
            .Top = (shapeContainer.Height - .Height - 5)
            .BringToFront()
            .Visible = False

        End With

        ' Set the checkbox left parameters
        With Me.activeCheckLeft
            .Text = "Active"
            .Appearance = Appearance.Button
            .FlatAppearance.CheckedBackColor = Color.LightGreen
            .FlatStyle = FlatStyle.Flat
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
            .Left = 5
            Dim myWith As Integer = .Width
            .AutoSize = False
            .Width = myWith
            .AutoSize = False
            .Height = 22
            .Top = (shapeContainer.Height - .Height) / 2
            .BringToFront()
            .Visible = False

        End With

        ' The line starts with zero length at the control center; setPosition only ever moves its
        ' end point.
        POV_JOYSTICK = New LineShape(Me.Width / 2, _
                                     Me.Height / 2, _
                                       Me.Width / 2, _
                                       Me.Height / 2)
        POV_JOYSTICK.BorderWidth = 11
        POV_JOYSTICK.Enabled = False
        POV_JOYSTICK.Parent = shapeContainer
        POV_JOYSTICK.BringToFront()


        ' Create a new OvalShape, and set its Enabled property.
        POV = New OvalShape((Me.Width - POV_SIZE) / 2, (Me.Height - POV_SIZE) / 2, POV_SIZE, POV_SIZE)

        POV.FillColor = Color.Red
        POV.FillStyle = FillStyle.Solid
        POV.Enabled = False
        POV.Parent = shapeContainer
        ' Brought to the front after the line, so the knob covers the base of the line.
        POV.BringToFront()

    End Sub

    ''' <summary>
    ''' Subscribes to the model's changed, show and hide events; nothing here removes those
    ''' handlers, so each extra call adds another subscription.
    ''' </summary>
    Public Sub initialize(ByRef aPOV As POV8Way)
        ' Set the view parameters
        _modelWatched = aPOV
        ' make the watching ok
        AddHandler _modelWatched.changed, AddressOf modelChanged
        AddHandler _modelWatched.show, AddressOf showActivationButtons
        AddHandler _modelWatched.hide, AddressOf HideActivationButtons
    End Sub

    Public Sub setPosition(ByVal aPosition As POVPositions)

        ' The shapes exist only after Load, so earlier calls do nothing and the knob catches up on
        ' the next change.
        If IsNothing(POV) Then Exit Sub

        Dim DestAngle As Single ' In Radians. -pi/2 == 0 Absolute
        Dim DestDist As Single

        ' Positions 0 to 7 step 45 degrees clockwise from up. E.g. position 2 (right) gives 90° -
        ' 90° = 0 rad, so the end moves 32 pixels right; any other value leaves angle and distance
        ' at 0, which centers the knob and collapses the line.
        Select Case aPosition
            Case 0 To 7
                DestAngle = (45 / 180 * Math.PI * aPosition - Math.PI / 2)
                DestDist = POV_DELTA
        End Select

        ' Screen Y grows downward, so up (angle -π/2, sine -1) moves the end 32 pixels up.
        POV_JOYSTICK.X2 = POV_JOYSTICK.X1 + Math.Cos(DestAngle) * DestDist
        POV_JOYSTICK.Y2 = POV_JOYSTICK.Y1 + Math.Sin(DestAngle) * DestDist
        ' The knob moves by the same vector from (64, 40); e.g. rightDown (3) is π/4, an offset of
        ' about 22.6 on each axis, giving about (87, 63).
        POV.Left = (Me.Width - POV_SIZE) / 2 + Math.Cos(DestAngle) * DestDist
        POV.Top = (Me.Height - POV_SIZE) / 2 + Math.Sin(DestAngle) * DestDist

    End Sub

    ''' <summary>
    ''' Handler for the model's changed event; it reads the position and the four activation flags
    ''' fresh from the model each time.
    ''' </summary>
    Private Sub modelChanged()
        ' if needed set the active replica
        Me.setPosition(_modelWatched.position)
        ' Setting Checked to a different value raises CheckStateChanged, which writes the same
        ' flag back through setActivate.
        Me.activeCheckUp.Checked = _modelWatched.activated()(0)
        Me.activeCheckRight.Checked = _modelWatched.activated()(1)
        Me.activeCheckDown.Checked = _modelWatched.activated()(2)
        Me.activeCheckLeft.Checked = _modelWatched.activated()(3)

    End Sub

    ''' <summary>
    ''' Index 0 is up, following the same up, right, down, left order as activated().
    ''' </summary>
    Private Sub activeCheckUp_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeCheckUp.CheckStateChanged
        _modelWatched.setActivate(0, Me.activeCheckUp.Checked)
    End Sub

    Private Sub activeCheckRight_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeCheckRight.CheckStateChanged
        _modelWatched.setActivate(1, Me.activeCheckRight.Checked)
    End Sub

    Private Sub activeCheckDown_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeCheckDown.CheckStateChanged
        _modelWatched.setActivate(2, Me.activeCheckDown.Checked)
    End Sub

    Private Sub activeCheckLeft_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeCheckLeft.CheckStateChanged
        _modelWatched.setActivate(3, Me.activeCheckLeft.Checked)
    End Sub

    ''' <summary>
    ''' Handler for the model's show event.
    ''' </summary>
    Private Sub showActivationButtons()
        Me.activeCheckUp.Visible = True
        Me.activeCheckRight.Visible = True
        Me.activeCheckDown.Visible = True
        Me.activeCheckLeft.Visible = True
    End Sub

    ''' <summary>
    ''' Handler for the model's hide event.
    ''' </summary>
    Private Sub HideActivationButtons()
        Me.activeCheckUp.Visible = False
        Me.activeCheckRight.Visible = False
        Me.activeCheckDown.Visible = False
        Me.activeCheckLeft.Visible = False
    End Sub

End Class
