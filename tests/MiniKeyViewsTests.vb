''' <summary>
''' Tests the Mini Key v3 and v4, keypad matrix, Mini SL and RockIt screens against board files
''' written by WriteBoard. Each test opens the matching view with OpenView, checks that the controls
''' show the board's data, edits a key, and then reads the board's request log. Boards described
''' with reply lines are checked by request prefixes that echo the replied payloads with the edit
''' applied. Boards described with an image line are checked by rebuilding the image from its 91
''' transfers and by the closing 40 92 line. ClearLog runs before an action whenever only that
''' action's requests may be compared.
''' </summary>
Public Class MiniKeyViewsTests
    Private Const KeyPadPath As String = "\\?\hid#vid_ffff&pid_ffb0&mi_03#test"
    Private Const MiniSLPath As String = "\\?\hid#vid_ffff&pid_ffa4#test"
    Private Const RockItPath As String = "\\?\hid#vid_ffff&pid_ffa5#test"
    ''' <summary>
    ''' Shared by the RockIt image test and the language test. Its path, version and image are what
    ''' those screens read.
    ''' </summary>
    Private Shared ReadOnly RockItBoard As String() = {"path " & RockItPath, "vid FFFF", "pid FFA5", "version 0101", "serial RCK0000000000001",
        "image 0A 01 FF 07 01 00 00 00 29 00 00 00 00 01 00 00 00 00 00 00 28 00 00 00 2C 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 2B 00 00 00 13 00 00 00 00 00 00"}

    ''' <summary>The image the screen wrote with request 91, one byte per transfer, in order.</summary>
    Private Shared Function WrittenImage(board As String) As String
        ' Substring(9, 2) takes the fourth space-separated byte of each line. For example, "40 91
        ' 00 0A" gives "0A". The bytes are rejoined with single spaces so the result compares
        ' directly with an image line.
        Return String.Join(" ", LogOf(board).Where(Function(l) l.StartsWith("40 91")).Select(Function(l) l.Substring(9, 2)))
    End Function

    <Theory>
    <InlineData(GetType(USBMiniKeyv3View), "\\?\hid#vid_ffff&pid_ffa2&mi_01#test", "FFA2")>
    <InlineData(GetType(USBMiniKeyv4View), "\\?\hid#vid_ffff&pid_ffa3&mi_03#test", "FFA3")>
    Public Sub MiniV3AndV4ShowTheBoardsKeysAndSaveThem(viewType As Type, devicePath As String, pid As String)
        ' The save is expected to write each payload one request code lower than the reply it came
        ' from: 04 becomes 03, 06 becomes 05, and 11 becomes 10.
        Dim board As String = WriteBoard("path " & devicePath, "vid FFFF", "pid " & pid,
            "reply 04 = 00 04 00 00 00 00 00 00 00 00 FF 17 00 00 00 00 00 00 00 0C",
            "reply 06 = 00 06 00 52 00 4F 00 51 00 50 01 00",
            "reply 11 = 00 11 00 00 00 00 00 00 00 00 00 3A")
        Dim view As Control = OpenView(viewType, devicePath)
        Assert.Equal("UP ARROW", Find(Of ComboBox)(view, "ComboKeys").Text)
        Assert.True(Find(Of CheckBox)(view, "CheckActive").Checked)
        ' Changing the selected input loads that input's key and flags into the other controls, as
        ' the next assertion shows.
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 4
        Assert.True(Find(Of CheckBox)(view, "CheckLC").Checked)
        Find(Of CheckBox)(view, "CheckShiftMode").Checked = True
        Assert.Equal("F1", Find(Of ComboBox)(view, "ComboKeys").Text)
        ' Input 11 is expected to read as inactive, and input 12 as having CheckShiftKey set,
        ' while the shift layer is showing.
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 11
        Assert.False(Find(Of CheckBox)(view, "CheckActive").Checked)
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 12
        Assert.True(Find(Of CheckBox)(view, "CheckShiftKey").Checked)

        ' The shift layer is turned off first so the W edit lands on input 0 of the normal layer.
        Find(Of CheckBox)(view, "CheckShiftMode").Checked = False
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 0
        Find(Of ComboBox)(view, "ComboKeys").SelectedItem = "W"
        Find(Of CheckBox)(view, "CheckLS").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        Dim log As List(Of String) = LogOf(board)
        ' Each prefix ends in a space so a match cannot stop inside a byte, while the written line
        ' may run longer than the reply.
        Assert.Contains(log, Function(l) l.StartsWith("00 03 00 00 00 00 00 00 00 00 FF 17 00 00 00 00 00 00 00 0C "))
        ' The only change from reply 06 is the first pair: 00 52 becomes 02 1A after choosing W
        ' with CheckLS set.
        Assert.Contains(log, Function(l) l.StartsWith("00 05 02 1A 00 4F 00 51 00 50 01 00 00 00 "))
        ' Reply 11's payload comes back unchanged under request 10, because the shift layer was
        ' not edited.
        Assert.Contains(log, Function(l) l.StartsWith("00 10 00 00 00 00 00 00 00 00 00 3A 00 00 "))
    End Sub

    <Fact>
    Public Sub MiniV4SaveKeepsTheBoardsDebounce()
        Const devicePath As String = "\\?\hid#vid_ffff&pid_ffa3&mi_03#test"
        ' Replies 06 and 11 carry only their request byte. The test cares only that reply 04's
        ' trailing "0A FF" survives the save.
        Dim board As String = WriteBoard("path " & devicePath, "vid FFFF", "pid FFA3",
            "reply 04 = 00 04 00 00 00 00 00 00 00 00 FF 1F 00 00 00 00 00 00 0A FF", "reply 06 = 00 06", "reply 11 = 00 11")
        Dim view As Control = OpenView(GetType(USBMiniKeyv4View), devicePath)

        Find(Of Button)(view, "Button1").PerformClick()

        ' The whole reply 04 payload, including 0A FF, must come back unchanged under request 03.
        Assert.Contains(LogOf(board), Function(l) l.StartsWith("00 03 00 00 00 00 00 00 00 00 FF 1F 00 00 00 00 00 00 0A FF "))
    End Sub

    <Fact>
    Public Sub KeyPadShowsTheBoardsModeAndKeysAndSavesThem()
        Dim board As String = WriteBoard("path " & KeyPadPath, "vid FFFF", "pid FFB0",
            "reply 02 = 00 02 20 FF FF FF FF FF FF FF FF 31 00 11",
            "reply 04 = 00 04 00 00 00 00 00 00 00 00 FF FF 1F 00 00 00 00 00 0A 14",
            "reply 06 = 00 06 00 1E 00 1F",
            "reply 08 = 00 08 00 07 00 28 00 29",
            "reply 11 = 00 11 00 3A",
            "reply 13 = 00 13")
        Dim view As Control = OpenView(GetType(USBMiniKeyv4MatrixView), KeyPadPath)
        ' Mode index 1 comes from reply 02. Its first payload byte 20 is written back as 40 after
        ' index 2 is chosen.
        Assert.Equal(1, Find(Of ComboBox)(view, "ComboBoxMode").SelectedIndex)
        Assert.True(Find(Of Panel)(view, "Panel4x4").Visible)
        Find(Of Button)(view, "ButtonM2").PerformClick()
        Assert.Equal("2", Find(Of ComboBox)(view, "ComboKeys").Text)
        Assert.True(Find(Of CheckBox)(view, "CheckActive").Checked)
        Find(Of Button)(view, "ButtonI9").PerformClick()
        Assert.True(Find(Of CheckBox)(view, "CheckShiftKey").Checked)
        ' ButtonI5 shows ENTER. After it is set to Q, the second pair of request 07 changes from
        ' 00 28 to 00 14, and the other pairs echo reply 08.
        Find(Of Button)(view, "ButtonI5").PerformClick()
        Assert.Equal("ENTER", Find(Of ComboBox)(view, "ComboKeys").Text)

        Find(Of ComboBox)(view, "ComboKeys").SelectedItem = "Q"
        Find(Of ComboBox)(view, "ComboBoxMode").SelectedIndex = 2
        Find(Of Button)(view, "Button1").PerformClick()

        Dim log As List(Of String) = LogOf(board)
        ' Apart from the mode byte, the rest of reply 02 (FF …, 31 00 11) is echoed.
        Assert.Contains(log, Function(l) l.StartsWith("00 01 40 FF FF FF FF FF FF FF FF 31 00 11 "))
        Assert.Contains(log, Function(l) l.StartsWith("00 03 00 00 00 00 00 00 00 00 FF FF 1F 00 00 00 00 00 0A 14 "))
        Assert.Contains(log, Function(l) l.StartsWith("00 05 00 1E 00 1F 00 00 "))
        Assert.Contains(log, Function(l) l.StartsWith("00 07 00 07 00 14 00 29 00 00 "))
        Assert.Contains(log, Function(l) l.StartsWith("00 10 00 3A 00 00 "))
    End Sub

    <Fact>
    Public Sub KeyPadReadAgainShowsTheBoardsKeysOfTheSecondHalf()
        Dim board As String = WriteBoard("path " & KeyPadPath, "vid FFFF", "pid FFB0",
            "reply 02 = 00 02 20", "reply 04 = 00 04", "reply 06 = 00 06", "reply 08 = 00 08 00 07 00 28", "reply 11 = 00 11", "reply 13 = 00 13")
        Dim view As Control = OpenView(GetType(USBMiniKeyv4MatrixView), KeyPadPath)
        Find(Of Button)(view, "ButtonI5").PerformClick()
        Find(Of ComboBox)(view, "ComboKeys").SelectedItem = "Q"
        ' The Q edit stays unsaved. The log is cleared so only Button3's reads are compared.
        ClearLog(board)

        Find(Of Button)(view, "Button3").PerformClick()

        ' Reading again discards the Q edit and shows the board's ENTER.
        Assert.Equal("ENTER", Find(Of ComboBox)(view, "ComboKeys").Text)
        ' Substring(0, 5) keeps the two-byte request code, so repeated reads collapse to one entry
        ' each.
        Dim requests As List(Of String) = LogOf(board).Select(Function(l) l.Substring(0, 5)).Distinct().ToList()
        Assert.Equal({"00 02", "00 04", "00 06", "00 08", "00 11", "00 13"}, requests)
    End Sub

    <Fact>
    Public Sub MiniSLShowsTheBoardsImageAndSavesIt()
        Dim board As String = WriteBoard("path " & MiniSLPath, "vid FFFF", "pid FFA4", "version 0100", "serial MSL0000000000001",
            "image 0A 0C FF 07 01 00 52 00 4F 00 51 00 50 01 00 04 00 00 2C 02 00 00 1D 00 1B 00 22 00 1E 00 29 00 00 00 00 00 00 00 00 00 3A 00 00 00 00 00 00 00 00 00 00 00 2B 00 13 00 00")
        Dim view As Control = OpenView(GetType(USBMiniKeySLView), MiniSLPath)
        Assert.Equal("UP ARROW", Find(Of ComboBox)(view, "ComboKeys").Text)
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 4
        Assert.True(Find(Of CheckBox)(view, "CheckLC").Checked)
        Find(Of CheckBox)(view, "CheckShiftMode").Checked = True
        Assert.Equal("F1", Find(Of ComboBox)(view, "ComboKeys").Text)
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 12
        Assert.True(Find(Of CheckBox)(view, "CheckShiftKey").Checked)

        Find(Of CheckBox)(view, "CheckShiftMode").Checked = False
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 0
        Find(Of ComboBox)(view, "ComboKeys").SelectedItem = "W"
        Find(Of Button)(view, "Button1").PerformClick()

        ' Only the seventh image byte changes, from 52 to 1A, after W is chosen for input 0.
        Assert.Equal("0A 0C FF 07 01 00 1A 00 4F 00 51 00 50 01 00 04 00 00 2C 02 00 00 1D 00 1B 00 22 00 1E 00 29 00 00 00 00 00 00 00 00 00 3A 00 00 00 00 00 00 00 00 00 00 00 2B 00 13 00 00", WrittenImage(board))
        ' The save must end with the 40 92 line after the image transfers.
        Assert.Equal("40 92 00 00 00 00", LogOf(board).Last())
    End Sub

    <Fact>
    Public Sub RockItShowsTheBoardsImageAndSavesIt()
        Dim board As String = WriteBoard(RockItBoard)
        Dim view As Control = OpenView(GetType(USBRockItView), RockItPath)
        ' The label shows "Rev. " followed by the board's version line.
        Assert.Equal("Rev. 0101", Find(Of Label)(view, "LblRev").Text)
        Assert.Equal("SPACE", Find(Of ComboBox)(view, "ComboKeys").Text)
        Find(Of CheckBox)(view, "CheckShiftMode").Checked = True
        Assert.Equal("P", Find(Of ComboBox)(view, "ComboKeys").Text)
        Find(Of CheckBox)(view, "CheckShiftMode").Checked = False
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 2
        Assert.True(Find(Of CheckBox)(view, "CheckShiftKey").Checked)
        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 3
        Assert.True(Find(Of CheckBox)(view, "CheckLC").Checked)

        Find(Of ComboBox)(view, "ComboInputs").SelectedIndex = 1
        Find(Of ComboBox)(view, "ComboKeys").SelectedItem = "W"
        Find(Of Button)(view, "Button1").PerformClick()

        ' Only the twenty-first image byte changes, from 28 to 1A, after W is chosen for input 1.
        Assert.Equal("0A 01 FF 07 01 00 00 00 29 00 00 00 00 01 00 00 00 00 00 00 1A 00 00 00 2C 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 2B 00 00 00 13 00 00 00 00 00 00", WrittenImage(board))
        Assert.Equal("40 92 00 00 00 00", LogOf(board).Last())
    End Sub

    <Theory>
    <InlineData(GetType(USBMiniKeySLView), MiniSLPath, "FFA4")>
    <InlineData(GetType(USBRockItView), RockItPath, "FFA5")>
    Public Sub MiniSLAndRockItSaveToTheirOwnBoardWhenTwoAreOpen(viewType As Type, devicePath As String, pid As String)
        Dim first As String = WriteBoard("path " & devicePath, "vid FFFF", "pid " & pid, "version 0101", "serial TWO0000000000001", "image 0A")
        ' The second board file sits in the first one's folder. Its path is the first path plus
        ' "2", so both share one pid.
        Dim second As String = Path.Combine(Path.GetDirectoryName(first), "second")
        File.WriteAllLines(second, {"path " & devicePath & "2", "vid FFFF", "pid " & pid, "version 0101", "serial TWO0000000000002", "image 0A"})
        Dim view As Control = OpenView(viewType, devicePath)
        ' The second screen is opened only so that two boards of the same type are open together.
        OpenView(viewType, devicePath & "2")
        ClearLog(first)
        ClearLog(second)

        Find(Of Button)(view, "Button1").PerformClick()

        ' LastOrDefault gives Nothing on an empty log, so a missing write fails the comparison
        ' instead of throwing.
        Assert.Equal("40 92 00 00 00 00", LogOf(first).LastOrDefault())
        Assert.Empty(LogOf(second))
    End Sub

    <Fact>
    Public Sub RockItShowsItsTextsInTheChosenLanguage()
        WriteBoard(RockItBoard)
        Dim view As Control = OpenView(GetType(USBRockItView), RockItPath)
        ' The button text must equal the dictionary entry for the chosen language, looked up under
        ' the same key.
        Assert.Equal(MainForm.lenguageDictionary("USBMiniKeySaveActualValues"), Find(Of Button)(view, "Button1").Text)
    End Sub
End Class
