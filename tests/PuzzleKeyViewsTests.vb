''' <summary>
''' The USB Puzzle (TelleLor2PKey) and USB Puzzle+ (TelleLorPlus2PKey) screens, on a board that answers as
''' stubs/boards/fff5..fff8 do.
''' </summary>
Public Class PuzzleKeyViewsTests
    ' State report: start-up autofire; P1 B1 and P2 B6 turbo; pause 16, make 17 (10 shots/s); P1 B2 and P2 B8 inversed.
    Private Const Config1 As String = "20 EF FF FF FD FF FF FF FF 10 00 11"
    Private Const Keys1 As String = "00 52 00 4F 00 51 00 50 01 00 04 00 00 2C 02 00 00 1D 00 1B 00 06 00 19 00 22 00 1E 00 29"
    Private Const Keys2 As String = "00 15 00 0A 00 09 00 07 00 04 00 16 00 14 00 1A 00 00 00 00 00 00 00 00 00 23 00 1F 00 29"
    Private Const ShiftKeys1 As String = "00 3A 00 3B 00 3C 00 3D 00 3E 00 3F 00 40 00 41 00 42 00 43 00 44 00 45 00 2B 00 28 00 00"
    Private Const ShiftKeys2 As String = "00 4B 00 4D 00 4E 00 4A 00 4C 00 49 02 04 02 05 00 48 00 46 00 00 00 00 00 00 00 2B 00 29"

    Private Shared Function DevicePath(pid As String) As String
        ' The pid is lowercased to match the form of the other path parts. Interface mi_02 is used
        ' for every Puzzle pid.
        Return "\\?\hid#vid_ffff&pid_" & pid.ToLower() & "&mi_02#test"
    End Function

    ''' <summary>A Puzzle board with this PID whose shift button (config2 byte 19) is P1 B11.</summary>
    Private Shared Function PuzzleBoard(pid As String) As String
        ' The idle report is Config1 followed by more bytes. The last byte of reply 04 (0E, that
        ' is 14) is the shift input, which the Plus test sees as input 14.
        Return WriteBoard("path " & DevicePath(pid), "vid FFFF", "pid " & pid,
                          "idle 00 02 " & Config1 & " 08 00 08 00 08 00 08 00 20 00 00 08 00 00 00 00 31 2E 33",
                          "reply 04 = 00 04 FF 7F FF 7F 00 00 00 00 FF FF FF 3F 00 00 00 00 07 0E",
                          "reply 06 = 00 06 " & Keys1, "reply 08 = 00 08 " & Keys2,
                          "reply 11 = 00 11 " & ShiftKeys1, "reply 13 = 00 13 " & ShiftKeys2)
    End Function

    Private Shared Function Sent(board As String, prefix As String) As Boolean
        ' Matches a prefix anywhere in the log, so reads repeated while the screen refreshes do
        ' not matter.
        Return LogOf(board).Any(Function(l) l.StartsWith(prefix))
    End Function

    <Fact>
    Public Sub PuzzleShowsTheBoardsSettingsAndSendsThem()
        Dim board As String = PuzzleBoard("FFF6")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLor2PKey), DevicePath("FFF6"))
        Dim player1 As ViewJoystickPOVDigButt = Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt")
        ' The board's state is polled until player 1's first button reads as turbo. The checks
        ' after it rely on that state having been applied.
        Assert.True(WaitFor(Function() player1.modelObjects()._buttons(0).mode = buttonModes.turbo))
        Assert.Equal(logicModes.inversed, player1.modelObjects()._buttons(1).logic)
        Assert.Equal(10, Find(Of TrackBar)(view, "TrackBarTurboSpeed").Value)
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 0
        Assert.Equal("UP ARROW", Find(Of ComboBox)(view, "ComboKeys").Text)

        ' Cleared so Sent matches only what ButtonSendData writes, not the reads made while
        ' opening.
        ClearLog(board)
        Find(Of Button)(view, "ButtonSendData").PerformClick()

        ' Request 01 carries Config1 and then continues at the idle report's "20 00 00 08 00". The
        ' four "08 00" pairs between them are not echoed.
        Assert.True(Sent(board, "00 01 " & Config1 & " 20 00 00 08 00"))
        ' The prefix stops before the last byte, 0E, so only the bytes before it are compared.
        Assert.True(Sent(board, "00 03 FF 7F FF 7F 00 00 00 00 FF FF FF 3F 00 00 00 00 07"))
        Assert.True(Sent(board, "00 05 " & Keys1))
        Assert.True(Sent(board, "00 07 " & Keys2))
        ' As the King tests show, this closes the board and disposes the screen, so nothing keeps
        ' polling after the test.
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusShowsTheShiftLayerAndSendsTheChangedKeys()
        Dim board As String = PuzzleBoard("FFF8")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLorPlus2PKey), DevicePath("FFF8"))
        Dim keyboard As ViewKeyboardPlus = Find(Of ViewKeyboardPlus)(view, "ViewKeyboardPlus1")
        Dim inputs As ComboBox = Find(Of ComboBox)(keyboard, "ComboInputs")
        Dim keys As ComboBox = Find(Of ComboBox)(keyboard, "ComboKeys")
        Dim shiftLayer As CheckBox = Find(Of CheckBox)(keyboard, "CheckShiftMode")
        Assert.True(WaitFor(Function() Find(Of ViewJoystickPOVDigButt)(view, "ViewJoystickPOVDigButt").modelObjects()._buttons(0).mode = buttonModes.turbo))
        Assert.Equal("UP ARROW", keys.Text)
        shiftLayer.Checked = True
        ' The shift layer shows ShiftKeys1, whose first key reads F1.
        Assert.Equal("F1", keys.Text)
        inputs.SelectedIndex = 14
        Assert.True(Find(Of CheckBox)(keyboard, "CheckShiftKey").Checked)

        inputs.SelectedIndex = 0
        keys.SelectedIndex = keys.Items.IndexOf("F5")
        shiftLayer.Checked = False
        ' F5 was set on the shift layer and W on the normal layer, both for input 0, before input
        ' 29 is made the shift key.
        keys.SelectedIndex = keys.Items.IndexOf("W")
        inputs.SelectedIndex = 29
        Find(Of CheckBox)(keyboard, "CheckShiftKey").Checked = True
        ClearLog(board)
        Find(Of Button)(view, "ButtonSendData").PerformClick()

        Assert.True(Sent(board, "00 01 " & Config1))
        ' The last byte goes from 0E to 1D, that is from input 14 to input 29, after input 29 gets
        ' CheckShiftKey.
        Assert.True(Sent(board, "00 03 FF 7F FF 7F 00 00 00 00 FF FF FF 3F 00 00 00 00 07 1D"))
        ' Substring(6) drops the first pair "00 52 ", so the rest of Keys1 must follow the new 00
        ' 1A unchanged.
        Assert.True(Sent(board, "00 05 00 1A " & Keys1.Substring(6)))
        Assert.True(Sent(board, "00 07 " & Keys2))
        ' F5 replaces the first shift pair: 00 3A becomes 00 3E, and the remainder of ShiftKeys1
        ' is kept.
        Assert.True(Sent(board, "00 10 00 3E " & ShiftKeys1.Substring(6)))
        Assert.True(Sent(board, "00 12 " & ShiftKeys2))
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusJoystickModeTogglesToHybrid()
        Dim board As String = PuzzleBoard("FFF7")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLorPlus2PKey), DevicePath("FFF7"))
        Find(Of TabControl)(view, "TabControl1").SelectedIndex = 2
        ClearLog(board)
        AnswerBoxes("OK")
        Find(Of Button)(Find(Of ViewKeyboardPlus)(view, "ViewKeyboardPlus1"), "ButtonToggleMode").PerformClick()
        AnswerBoxes(Nothing)

        ' Lines starting "00 02 " are the state reports read while the screen runs. Dropping them
        ' leaves the toggle's own requests: 0D first, then 7F.
        Dim requests As List(Of String) = LogOf(board).Where(Function(l) Not l.StartsWith("00 02 ")).ToList()
        Assert.StartsWith("00 0D 01 00", requests(0))
        Assert.StartsWith("00 7F 01 00", requests(1))
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusFactoryWritesTheDefaultsAndReadsThemBack()
        Dim board As String = PuzzleBoard("FFF8")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLorPlus2PKey), DevicePath("FFF8"))
        Dim keyboard As ViewKeyboardPlus = Find(Of ViewKeyboardPlus)(view, "ViewKeyboardPlus1")
        Find(Of CheckBox)(keyboard, "CheckShiftMode").Checked = True
        Find(Of ComboBox)(keyboard, "ComboKeys").SelectedItem = "F5"
        ClearLog(board)
        AnswerBoxes("OK")
        Find(Of Button)(view, "ButtonFactorySettings").PerformClick()
        AnswerBoxes(Nothing)

        ' The reads loop until their reply comes, so a request may repeat; each comes once in this order.
        Dim requests As List(Of String) = LogOf(board).Where(Function(l) Not l.StartsWith("00 02 ")).Select(Function(l) l.Substring(0, 5)).Distinct().ToList()
        ' All four writes come before all five reads. Requests 10 and 12 are not among them.
        Assert.Equal({"00 01", "00 03", "00 05", "00 07", "00 04", "00 06", "00 08", "00 11", "00 13"}, requests)
        Assert.True(Sent(board, "00 01 20 FF FF FF FF FF FF FF FF 31 00 11"))
        ' The read-back replaces the unsaved F5 edit with the board's F1.
        Assert.Equal("F1", Find(Of ComboBox)(keyboard, "ComboKeys").Text)
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusDetectsNAAndNCInputs()
        Dim board As String = PuzzleBoard("FFF8")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLorPlus2PKey), DevicePath("FFF8"))
        ClearLog(board)
        AnswerBoxes("OK")
        Find(Of Button)(view, "ButtonNANC").PerformClick()
        ' The detection first writes a request 01 whose first byte is 00, whose next eight bytes
        ' are FF, and whose bytes 10 00 11 are kept from Config1.
        Assert.True(Sent(board, "00 01 00 FF FF FF FF FF FF FF FF 10 00 11 00 00 00 00 00 00 00 00"))

        ' The detection reads the state report 7 s later; its POV bytes (08 00) come back as the
        ' detected autofire bytes (00 00).
        Pump(7000)
        Assert.True(WaitFor(Function() Sent(board, "00 01 " & Config1 & " 00 00 00 00 00 00 00 00 20 00 00 08")))
        ' The screen is awaited until enabled again before box answering is switched off.
        Assert.True(WaitFor(Function() view.Enabled))
        AnswerBoxes(Nothing)
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusIdentifySendsCommand0()
        Dim board As String = PuzzleBoard("FFF8")
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLorPlus2PKey), DevicePath("FFF8"))
        ClearLog(board)
        AnswerBoxes("OK")
        Find(Of Button)(view, "ButtonIdentify").PerformClick()
        AnswerBoxes(Nothing)

        ' Identify writes a request starting 00 00 00 00.
        Assert.True(Sent(board, "00 00 00 00"))
        view.stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzleOpensWhenItsBoardIsGone()
        ' The board was unplugged after the device list showed it.
        IO.File.Delete(PuzzleBoard("FFF6"))
        ' Opening must succeed with no board file behind the path, leaving the screen visible.
        Dim view As TelleLor2PKey = OpenView(GetType(TelleLor2PKey), DevicePath("FFF6"))
        Assert.True(view.Visible)
        view.stopRefreshingDevice()
    End Sub

    <Theory>
    <InlineData(GetType(TelleLor2PKey), "FFF5", "FFF6", "ViewKeyboard1")>
    <InlineData(GetType(TelleLorPlus2PKey), "FFF7", "FFF8", "ViewKeyboardPlus1")>
    Public Sub HybridModeShowsTheKeyboardSettingsAgain(screen As Type, joystickPid As String, hybridPid As String, keyboard As String)
        PuzzleBoard(joystickPid)
        Dim view As TelleLor2PKey = OpenView(screen, DevicePath(joystickPid))
        Find(Of TabControl)(view, "TabControl1").SelectedIndex = 2
        ' In joystick mode the keyboard's input combo is hidden.
        Assert.False(Find(Of ComboBox)(Find(Of Control)(view, keyboard), "ComboInputs").Visible)

        ' The board comes back in hybrid mode and ListDevice hands it to the same screen.
        PuzzleBoard(hybridPid)
        ' The same screen instance is initialized again with the hybrid device, rather than a new
        ' screen being opened.
        view.initialize(HidDevices.GetDevice(DevicePath(hybridPid)))
        Assert.True(Find(Of ComboBox)(Find(Of Control)(view, keyboard), "ComboInputs").Visible)
        view.stopRefreshingDevice()
    End Sub
End Class
