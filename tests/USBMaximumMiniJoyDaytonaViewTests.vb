''' <summary>
''' Opens each USB view on a board file and checks two things: that what it reads shows up in the
''' controls, and that a save writes the expected 33-byte report lines to the board's log. Report
''' builds those lines in the log's format. MaximumBoard supplies the four replies the Maximum views
''' read, plus any extra lines a test needs. In every test here, the command code a save writes is
''' one below the code it reads (0F/0E, 11/10, 1A/19, 02/01, 1C/1B, 03/02).
''' </summary>
Public Class USBMaximumMiniJoyDaytonaViewTests
    Private Const MiniJoyPath As String = "\\?\hid#vid_ffff&pid_fe01&mi_01#test"
    Private Const MaximumPath As String = "\\?\hid#vid_ffff&pid_b003&mi_04#test"
    Private Const Maximum4Path As String = "\\?\hid#vid_ffff&pid_b004&mi_04#test"
    Private Const DaytonaPath As String = "\\?\hid#vid_ffff&pid_bfc2&mi_02#test"

    ''' <summary>A USB Maximum answering its four reads: axes 1 to 6 on, 128 buttons, POV remapped, version "3.5", encoders.</summary>
    Private Shared Function MaximumBoard(path As String, pid As String, ParamArray more As String()) As String
        ' The version reply is a full Report line whose last three bytes become 33 2E 35, which
        ' the Maximum test expects to find as 3.5 in LblVersion; the lines in more come after the
        ' four replies, which is how the Maximum4 test adds its 1C reply.
        Return WriteBoard({"path " & path, "vid FFFF", "pid " & pid,
                           "reply 0F = 00 0F 3F 80 80 80 80 80 80 80 80", "reply 1A = 00 1A 01",
                           "reply 02 = " & Report("00 02 20", "35").Replace(" 00 00 35", " 33 2E 35"),
                           "reply 11 = 00 11 04 21 05 05 03 0A"}.Concat(more).ToArray())
    End Function

    ''' <summary>A 33-byte report as the log writes it: the leading bytes, zeros, then the last byte.</summary>
    Private Shared Function Report(lead As String, last As String) As String
        ' Pads with 00 tokens up to 32, then appends last, for 33 in all: "00 02 03" has 3 tokens,
        ' gets 29 zeros, then FD. A lead of more than 32 tokens makes Repeat throw.
        Return lead & String.Concat(Enumerable.Repeat(" 00", 32 - lead.Split(" "c).Length)) & " " & last
    End Function

    <Fact>
    Public Sub MiniJoyShowsTheEncodersAndSavesTheChangedOnes()
        ' The 11 reply fills the encoder fields: 04 gives a count of 4, 21 the initial button 33,
        ' and 0A the maximum of 10.
        Dim board As String = WriteBoard("path " & MiniJoyPath, "vid FFFF", "pid FE01", "reply 11 = 00 11 04 21 05 05 03 0A")
        Dim view As Control = OpenView(GetType(USBMiniJoyView), MiniJoyPath)
        Assert.Equal(4D, Find(Of NumericUpDown)(view, "NumRotEncCount").Value)
        Assert.Equal(33D, Find(Of NumericUpDown)(view, "NumRotEncInitialButton").Value)
        Assert.Equal(10D, Find(Of NumericUpDown)(view, "NumRotEncMaxAccum").Value)

        ' Only Antibounds changes, so the 10 report repeats the 11 reply with its 03 turned to 07.
        Find(Of NumericUpDown)(view, "NumRotEncAntibounds").Value = 7
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.Contains(Report("00 10 04 21 05 05 07 0A", "EF"), LogOf(board))
    End Sub

    <Fact>
    Public Sub MaximumShowsTheBoardAndSavesTheChangedSettings()
        Dim board As String = MaximumBoard(MaximumPath, "B003")
        Dim view As Control = OpenView(GetType(USBMaximumView), MaximumPath)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe6").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe7").Checked)
        Assert.True(Find(Of CheckBox)(view, "CheckMode").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkPOVRemap").Checked)
        Assert.Contains("3.5", Find(Of Label)(view, "LblVersion").Text)
        Assert.Equal(4D, Find(Of NumericUpDown)(view, "NumRotEncCount").Value)

        ' Each change shows up in one written report: ChkAxe7 turns the read 3F into BF, and the
        ' count of 6 appears as 06 in the 10 report.
        Find(Of CheckBox)(view, "ChkAxe7").Checked = True
        Find(Of CheckBox)(view, "CheckMode").Checked = False
        Find(Of CheckBox)(view, "ChkPOVRemap").Checked = False
        Find(Of NumericUpDown)(view, "NumRotEncCount").Value = 6
        Find(Of Button)(view, "Button1").PerformClick()

        Dim log As List(Of String) = LogOf(board)
        Assert.Contains(Report("00 0E BF 80 80 80 80 80 80 80 80 A1", "00"), log)
        Assert.Contains(Report("00 19 E6 00", "00"), log)
        Assert.Contains(Report("00 01 00", "FE"), log)
        Assert.Contains(Report("00 10 06 21 05 05 03 0A", "EF"), log)
    End Sub

    <Fact>
    Public Sub MaximumFactoryButtonWritesTheFactorySettings()
        Dim board As String = MaximumBoard(MaximumPath, "B003")
        Dim view As Control = OpenView(GetType(USBMaximumView), MaximumPath)
        ' Cleared after opening, so the asserted reports come from the factory button and not from
        ' the reads.
        ClearLog(board)

        AnswerBoxes("OK")
        Find(Of Button)(view, "Button2").PerformClick()
        AnswerBoxes(Nothing)

        Dim log As List(Of String) = LogOf(board)
        Assert.Contains(Report("00 19 E6 01", "00"), log)
        Assert.Contains(Report("00 01 00", "FE"), log)
        Assert.Contains(Report("00 0E FF 00 00 00 00 00 00 00 00 A1", "00"), log)
    End Sub

    <Fact>
    Public Sub Maximum4ShowsThePulsesAndSavesTheChangedOnes()
        ' The reply's 32 gives the pulse delay of 50, and its fifth flag, 00, leaves ChkPulse5
        ' off.
        Dim board As String = MaximumBoard(Maximum4Path, "B004", "reply 1C = 00 1C 32 01 01 01 01 00 00 00 00 01 01 01 01 00 00 00 00")
        Dim view As Control = OpenView(GetType(USBMaximum4View), Maximum4Path)
        Assert.Equal(50D, Find(Of NumericUpDown)(view, "NumPulseDelay").Value)
        Assert.True(Find(Of CheckBox)(view, "ChkPulse4").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkPulse5").Checked)
        Assert.Equal(4D, Find(Of NumericUpDown)(view, "NumRotEncCount").Value)

        ' Saved as 14 (20) with the fifth flag now 01 in the 1B report, while the 0E report is
        ' still written with the unchanged 3F.
        Find(Of NumericUpDown)(view, "NumPulseDelay").Value = 20
        Find(Of CheckBox)(view, "ChkPulse5").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        Dim log As List(Of String) = LogOf(board)
        Assert.Contains(Report("00 1B 14 01 01 01 01 01 00 00 00 01 01 01 01 00 00 00 00", "E4"), log)
        Assert.Contains(Report("00 0E 3F 80 80 80 80 80 80 80 80 A1", "00"), log)
    End Sub

    <Fact>
    Public Sub DaytonaShowsTheShiftModeAndSavesTheChangedOne()
        ' The 01 after the 03 code selects MODE_DAYTONA in ComboMode.
        Dim board As String = WriteBoard("path " & DaytonaPath, "vid FFFF", "pid BFC2", "reply 03 = 00 03 01")
        Dim view As Control = OpenView(GetType(DaytonaUSBView), DaytonaPath)
        Assert.Equal(DaytonaUSBShiftModes.MODE_DAYTONA, CType(Find(Of ComboBox)(view, "ComboMode").SelectedIndex, DaytonaUSBShiftModes))

        Find(Of ComboBox)(view, "ComboMode").SelectedIndex = DaytonaUSBShiftModes.MODE_DAYTONA_MAP_NEUTRAL
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.Contains(Report("00 02 03", "FD"), LogOf(board))
    End Sub
End Class
