''' <summary>
''' Tests three board screens against a simulated board. Each test writes a board file whose reply
''' lines answer the screen's read commands, opens the screen on that board's device path, and
''' checks that the controls show the answered values. It then changes some controls, saves, and
''' looks for the expected write in the board's log, where every write the screen sent appears as
''' hex bytes. Values holds eight bytes that follow the axis byte in the 0F reply and must come back
''' unchanged in the 0E write, followed by A1.
''' </summary>
Public Class AnalogSimPs3ViewsTests
    Private Const Values As String = " 01 02 03 04 05 06 07 08"

    Private Shared Function DevicePath(pid As String) As String
        Return "\\?\hid#vid_ffff&pid_" & pid & "&mi_01#test"
    End Function

    ''' <summary>
    ''' A line counts only when it starts with the expected bytes and has at least one more byte
    ''' after them, which the added space demands.
    ''' </summary>
    Private Shared Function Received(board As String, bytes As String) As Boolean
        Return LogOf(board).Any(Function(l) l.StartsWith(bytes & " "))
    End Function

    <Fact>
    Public Sub AtomSimBoardShowsAxesAndModeAndSavesBoth()
        Dim board As String = WriteBoard("path " & DevicePath("b001"), "vid FFFF", "pid B001",
                                         "reply 0F = 00 0F 15" & Values, "reply 1A = 00 1A 00")
        Dim view As Control = OpenView(GetType(MidaNexBoardView), DevicePath("b001"))
        Assert.True(Find(Of CheckBox)(view, "ChkAxe1").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe2").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe4").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe6").Checked)
        Assert.False(Find(Of CheckBox)(view, "CheckMode").Checked)

        ' Checking ChkAxe6 turns the axis byte 15 into 1D, adding 08, and the save must be
        ' followed by the eight Values bytes and A1.
        Find(Of CheckBox)(view, "ChkAxe6").Checked = True
        Find(Of CheckBox)(view, "CheckMode").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.True(Received(board, "00 0E 1D" & Values & " A1"))
        Assert.True(Received(board, "00 19 E6 01"))
    End Sub

    <Fact>
    Public Sub USBPS3ShowsAxesAndPOVRemapAndSavesBoth()
        Dim board As String = WriteBoard("path " & DevicePath("fe04"), "vid FFFF", "pid FE04",
                                         "reply 0F = 00 0F 85" & Values, "reply 04 = 00 04 0A 08")
        Dim view As Control = OpenView(GetType(USBPS3View), DevicePath("fe04"))
        Assert.False(Find(Of CheckBox)(view, "ChkAxe1").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe2").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe3").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe4").Checked)
        Assert.Equal(2, Find(Of ComboBox)(view, "ComboBox1").SelectedIndex)

        Find(Of CheckBox)(view, "ChkAxe3").Checked = True
        Find(Of ComboBox)(view, "ComboBox1").SelectedIndex = 1
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.True(Received(board, "00 0E C4" & Values & " A1"))
        Assert.True(Received(board, "00 03 0A 04"))
    End Sub

    <Fact>
    Public Sub USBPS3FactoryResetEnablesAllAxesAndDropsTheRemapKeepingDebounce()
        Dim board As String = WriteBoard("path " & DevicePath("fe04"), "vid FFFF", "pid FE04",
                                         "reply 0F = 00 0F 85" & Values, "reply 04 = 00 04 0A 08")
        Dim view As Control = OpenView(GetType(USBPS3View), DevicePath("fe04"))

        ' This clicks OK in the confirmation box that the reset opens, and passing Nothing
        ' afterwards stops the timer so later boxes stay unanswered.
        AnswerBoxes("OK")
        Find(Of Button)(view, "Button2").PerformClick()
        AnswerBoxes(Nothing)

        ' The reset writes FF as the axis byte and zeros in place of Values, keeps 0A from the 04
        ' reply, and clears its second byte from 08 to 00.
        Assert.True(Received(board, "00 0E FF 00 00 00 00 00 00 00 00 A1"))
        Assert.True(Received(board, "00 03 0A 00"))
    End Sub

    <Fact>
    Public Sub USBBU0836XShowsAxesAndSavesTheChangedOnes()
        Dim board As String = WriteBoard("path " & DevicePath("1001"), "vid FFFF", "pid 1001", "reply 0F = 00 0F 41" & Values)
        Dim view As Control = OpenView(GetType(USBBU0836XView), DevicePath("1001"))
        Assert.True(Find(Of CheckBox)(view, "ChkAxe1").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe2").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe4").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe7").Checked)

        Find(Of CheckBox)(view, "ChkAxe7").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.True(Received(board, "00 0E 49" & Values & " A1"))
    End Sub
End Class
