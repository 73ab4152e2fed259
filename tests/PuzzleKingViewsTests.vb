''' <summary>
''' Tests the two-player Puzzle (TelleLor2P) and four-player King (TelleLor4P) screens against
''' boards that give only an idle report. Each test writes a board, opens its screen, and waits for
''' TrackBarTurboSpeed to reach the report's value as the sign the report was applied. It then
''' checks per-player turbo, inversion, special buttons and the map-to-analog boxes. The send tests
''' compare the last logged line with the expected 00 01 write. Other tests check the hat position
''' and drawing, and that stopping the screen closes the board and disposes the screen.
''' </summary>
Public Class PuzzleKingViewsTests
    Private Const PuzzlePath As String = "\\?\hid#vid_ffff&pid_fff3&mi_02#test"
    Private Const KingPath As String = "\\?\hid#vid_ffff&pid_fff4&mi_04#test"
    ' The idle reports of stubs/boards/fff3-usb-puzzle.board and fff4-usb-king.board.
    Private Const PuzzleIdle As String = "idle 00 02 62 EF FF FF FD FF FF FF FF 49 00 0A 02 00 04 00 00 00 00 00 20 00 00 08 00 00 00 00 31 2E 32"
    ''' <summary>
    ''' The two board files live alongside the tests. These constants reproduce their idle lines so
    ''' each test can write its own copy.
    ''' </summary>
    Private Const KingIdle As String = "idle 00 02 C1 FF FF FF FF BF FF FF EF 31 00 11 00 00 06 00 03 00 05 00 00 00 00 00 10 00 00 04 31 2E 33"

    <Fact>
    Public Sub PuzzleShowsTheBoardsSettingsAndSendsThem()
        Dim board As String = WriteBoard("path " & PuzzlePath, "vid FFFF", "pid FFF3", PuzzleIdle)
        Dim view As Control = OpenView(GetType(TelleLor2P), PuzzlePath)
        Dim p1 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt")
        Dim p2 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt2")
        ' Waiting on the turbo speed gives the first report time to be applied before the other
        ' controls are read.
        Assert.True(WaitFor(Function() Find(Of TrackBar)(view, "TrackBarTurboSpeed").Value = 4))
        Assert.True(Find(Of CheckBox)(view, "ChkInitialAFConfig").Checked)
        Assert.True(Find(Of CheckBox)(p1, "CheckBoxReMapPOV2Analog").Checked)
        Assert.False(Find(Of CheckBox)(p2, "CheckBoxReMapPOV2Analog").Checked)
        Assert.Equal(buttonModes.turbo, p1.Buttons()(0).mode)
        Assert.Equal(logicModes.inversed, p1.Buttons()(1).logic)
        Assert.Equal(buttonModes.turbo, p2.Buttons()(5).mode)
        Assert.Equal(buttonModes.special, p2.Buttons()(10).mode)

        Find(Of Button)(view, "ButtonSendData").PerformClick()

        ' The first twelve report bytes, up to 0A, are echoed. The eight bytes "02 00 04 00 00 00
        ' 00 00" are dropped, the write resumes at "20 00 00 08", is zero-filled and ends in FE.
        Assert.Equal("00 01 62 EF FF FF FD FF FF FF FF 49 00 0A 20 00 00 08 00 00 00 00 00 00 00 00 00 00 00 00 00 00 FE", LogOf(board).Last())
    End Sub

    <Fact>
    Public Sub KingShowsTheBoardsSettingsAndSendsThem()
        Dim board As String = WriteBoard("path " & KingPath, "vid FFFF", "pid FFF4", KingIdle)
        Dim view As Control = OpenView(GetType(TelleLor4P), KingPath)
        Dim p1 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt")
        Dim p2 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt2")
        Dim p3 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt3")
        Dim p4 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt4")
        Assert.True(WaitFor(Function() Find(Of TrackBar)(view, "TrackBarTurboSpeed").Value = 5))
        Assert.False(Find(Of CheckBox)(view, "ChkInitialAFConfig").Checked)
        Assert.True(Find(Of CheckBox)(p1, "CheckBoxReMapPOV2Analog").Checked)
        Assert.True(Find(Of CheckBox)(p2, "CheckBoxReMapPOV2Analog").Checked)
        Assert.Equal(buttonModes.special, p1.Buttons()(10).mode)
        Assert.Equal(buttonModes.turbo, p3.Buttons()(2).mode)
        Assert.Equal(logicModes.inversed, p3.Buttons()(0).logic)
        Assert.Equal(buttonModes.turbo, p4.Buttons()(8).mode)
        Assert.Equal(logicModes.inversed, p4.Buttons()(6).logic)

        Find(Of Button)(view, "ButtonSendData").PerformClick()

        ' Same layout as the Puzzle write: after 11, the report's "00 00 06 00 03 00 05 00" is
        ' dropped and "00 00 00 00 10 00 00 04" follows, ending in FE.
        Assert.Equal("00 01 C1 FF FF FF FF BF FF FF EF 31 00 11 00 00 00 00 10 00 00 04 00 00 00 00 00 00 00 00 00 00 FE", LogOf(board).Last())
    End Sub

    <Fact>
    Public Sub LaterReportsShowTheHatPositionAsTheFirst()
        WriteBoard("path " & KingPath, "vid FFFF", "pid FFF4", KingIdle)
        Dim view As Control = OpenView(GetType(TelleLor4P), KingPath)
        ' Later idle reports arrive during the pump, and both hats must still show their first
        ' reported positions.
        Pump(500)
        Assert.Equal(POVPositions.up, Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt").POV().position)
        Assert.Equal(POVPositions.left, Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt2").POV().position)
    End Sub

    <Fact>
    Public Sub AHatFirstReportedUpIsDrawnUp()
        WriteBoard("path " & KingPath, "vid FFFF", "pid FFF4", KingIdle)
        Dim view As Control = OpenView(GetType(TelleLor4P), KingPath)
        Dim hat As ViewPOV8Way = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt").Controls.OfType(Of ViewPOV8Way)().First()
        ' POV is a private field holding the drawn knob, read by reflection.
        Dim knob As Object = GetType(ViewPOV8Way).GetField("POV", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(hat)
        ' (Height - POV_SIZE) / 2 is the knob's centred top, so a smaller Top means the knob is
        ' drawn above the centre.
        Assert.True(WaitFor(Function() knob.Top < (hat.Height - ViewPOV8Way.POV_SIZE) / 2))
    End Sub

    <Fact>
    Public Sub SendWritesMapPOVToAnalogAsTheBoxShows()
        Dim board As String = WriteBoard("path " & PuzzlePath, "vid FFFF", "pid FFF3", PuzzleIdle)
        Dim view As Control = OpenView(GetType(TelleLor2P), PuzzlePath)
        Dim p2 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt2")
        Assert.True(WaitFor(Function() Find(Of TrackBar)(view, "TrackBarTurboSpeed").Value = 4))

        Find(Of CheckBox)(p2, "CheckBoxReMapPOV2Analog").Checked = True
        Find(Of Button)(view, "ButtonSendData").PerformClick()

        ' Checking player 2's box turns the first byte from 62 to E2, which sets its top bit (62 +
        ' 80 = E2 in hex).
        Assert.StartsWith("00 01 E2 ", LogOf(board).Last())
    End Sub

    <Fact>
    Public Sub LeavingThePuzzleScreenClosesTheBoardAndTheScreen()
        WriteBoard("path " & PuzzlePath, "vid FFFF", "pid FFF3", PuzzleIdle)
        Dim view As Object = OpenView(GetType(TelleLor2P), PuzzlePath)
        ' The device is captured before stopping so IsOpen can still be checked afterwards.
        Dim device As HidDevice = view.getDevice()

        view.stopRefreshingDevice()

        Assert.False(device.IsOpen)
        Assert.True(view.IsDisposed)
    End Sub
End Class
