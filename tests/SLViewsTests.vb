''' <summary>
''' Drives the two SL configuration views against board files written for each test, then checks
''' what the views show and what a save writes. The helpers build a board file, open the view on
''' that board's path, and read the board's log back. WrittenImage rebuilds an image from the logged
''' 91 chunks. SampleImage rebuilds the image the board file answers to 90 reads, so a save can be
''' compared byte by byte with what was read. Calling ClearLog before a save keeps earlier reads and
''' writes out of that comparison. Each test on TelleLor2PATSAMView ends with stopRefreshingDevice.
''' </summary>
Public Class SLViewsTests
    ''' <summary>
    ''' AnalogSLSavesToItsOwnBoardWhenTwoAreOpen derives a second path by appending 2 to this one.
    ''' </summary>
    Private Const AnalogPath As String = "\\?\hid#vid_ffff&pid_ffc0#test"
    Private Const PuzzlePath As String = "\\?\hid#vid_ffff&pid_fffa#test"

    Private Function AnalogBoard() As String
        ' All 13 image bytes are given inline here, and AnalogSLShowsTheImageAndSavesIt expects a
        ' save to write them back one byte per 91 command, so changing them changes that test's
        ' expected writes.
        Return WriteBoard("path " & AnalogPath, "vid FFFF", "pid FFC0", "serial ASL0000000000001", "image 07 FF 07 01 05 7F 04 01 01 64 64 05 0A")
    End Function

    ''' <summary>The sample Puzzle Plus SL board under the test's own path, with this input state.</summary>
    Private Function PuzzleBoard(Optional inputState As String = "00 A0 00 04 10 00 00 00") As String
        ' The sample board file is found three folders above the test binaries, under stubs,
        ' boards; run from another layout, ReadAllLines throws.
        Dim sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "stubs", "boards", "fffa-usb-puzzle-plus-sl.board")
        ' Drops the sample's own path and A0 reply so that the lines added below are the only ones
        ' of each kind; the rest, including the reply 90 lines, keeps its order.
        Dim lines = File.ReadAllLines(sample).Where(Function(l) Not l.StartsWith("path ") AndAlso Not l.StartsWith("reply A0"))
        Return WriteBoard(lines.Concat({"path " & PuzzlePath, "reply A0 = " & inputState}).ToArray())
    End Function

    ''' <summary>The image the board received in &amp;H91 chunks (address, size, bytes).</summary>
    Private Function WrittenImage(board As String) As Byte()
        ' Holds 157 bytes (indices 0 to 156), zero wherever no chunk landed; the tests compare
        ' only the first 152.
        Dim image(156) As Byte
        For Each line In LogOf(board).Where(Function(l) l.StartsWith("00 91 "))
            Dim b As Byte() = line.Split(" "c).Select(Function(x) Convert.ToByte(x, 16)).ToArray()
            ' Byte 2 is the target address, byte 3 the count, and the data starts at index 4, so
            ' "00 91 10 02 AA BB" puts AA and BB at 16 and 17. Later chunks overwrite earlier ones
            ' at the same address, so the result holds the last write to each byte.
            Array.Copy(b, 4, image, b(2), b(3))
        Next
        Return image
    End Function

    Private Function SampleImage(board As String) As Byte()
        Dim image As New List(Of Byte)
        ' Reads the board file itself, not its log, so the result is what the board offers before
        ' any save.
        For Each line In File.ReadAllLines(board).Where(Function(l) l.StartsWith("reply 90 "))
            ' Takes the text after the = sign, drops its first four tokens and appends the rest;
            ' chunks join in file order with no address used, so the reply 90 lines must be in
            ' address order without gaps for positions to match WrittenImage.
            image.AddRange(line.Split("="c)(1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(4).Select(Function(x) Convert.ToByte(x, 16)))
        Next
        Return image.ToArray()
    End Function

    ''' <summary>Clicks the screen's button for this button name and lets the action answer the dialog.</summary>
    Private Sub EditButton(view As Control, buttonName As String, answer As Action(Of Form))
        ' A Tick timer only fires while the UI thread pumps messages, so it runs during the click,
        ' while the dialog is up, and polls every 20 ms until the dialog is visible.
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   ' Only a visible dialog counts, so a hidden form left from an
                                   ' earlier button is not answered.
                                   Dim dialog = Application.OpenForms.OfType(Of FormConfigPuzzlePlusSL)().FirstOrDefault(Function(f) f.Visible)
                                   If dialog Is Nothing Then Exit Sub
                                   ' Stopped before answer runs, so a later tick cannot answer the
                                   ' same dialog a second time.
                                   timer.Stop()
                                   answer(dialog)
                               End Sub
        timer.Start()
        ' The click opens the dialog before it returns, and answer is expected to close it with OK
        ' or Cancel.
        Find(Of Button)(view, buttonName).PerformClick()
        ' Disposed once the click returns, so no tick reaches the next button's dialog.
        timer.Dispose()
    End Sub

    <Fact>
    Public Sub AnalogSLShowsTheImageAndSavesIt()
        Dim board As String = AnalogBoard()
        Dim view As Control = OpenView(GetType(USBChallengerView), AnalogPath)
        ' These states follow the image line in AnalogBoard as read on opening.
        Assert.True(Find(Of CheckBox)(view, "ChkAxe7").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe8").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkDig3").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkDig2").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkRotEnc11").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkRotEnc10").Checked)

        ' This is the only change; in the writes below, byte 05 goes from 7F in the image to FF,
        ' and every other byte is written back as read.
        Find(Of CheckBox)(view, "ChkAxe8").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        Dim writes = LogOf(board).Where(Function(l) l.StartsWith("40 ")).ToList()
        ' The 13 single-byte writes run from index 00 to 0C in order, and the 92 command comes
        ' last.
        Assert.Equal({"40 91 00 07 00 00", "40 91 00 FF 00 01", "40 91 00 07 00 02", "40 91 00 01 00 03", "40 91 00 05 00 04", "40 91 00 FF 00 05", "40 91 00 04 00 06", "40 91 00 01 00 07",
                      "40 91 00 01 00 08", "40 91 00 64 00 09", "40 91 00 64 00 0A", "40 91 00 05 00 0B", "40 91 00 0A 00 0C", "40 92 00 00 00 00"}, writes)
    End Sub

    <Fact>
    Public Sub AnalogSLFactoryWritesTheDefaultsAndShowsThem()
        Dim board As String = AnalogBoard()
        Dim view As Control = OpenView(GetType(USBChallengerView), AnalogPath)
        ' AnswerBoxes is set to OK just around the factory button and cleared after it.
        AnswerBoxes("OK")
        Find(Of Button)(view, "Button2").PerformClick()
        AnswerBoxes(Nothing)

        ' The factory write is checked only at byte 04 and by the closing 92; the boxes below show
        ' that the view now displays the defaults rather than the board's earlier image.
        Assert.Contains("40 91 00 00 00 04", LogOf(board))
        Assert.Contains("40 92 00 00 00 00", LogOf(board))
        Assert.False(Find(Of CheckBox)(view, "ChkDig3").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe8").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkRotEnc11").Checked)
    End Sub

    <Fact>
    Public Sub AnalogSLRefreshShowsTheBoardsValuesAgain()
        AnalogBoard()
        Dim view As Control = OpenView(GetType(USBChallengerView), AnalogPath)
        ' The change is only on screen; Button3 must read the board again, and the board still
        ' reports ChkRotEnc1 as checked.
        Find(Of CheckBox)(view, "ChkRotEnc1").Checked = False
        Find(Of Button)(view, "Button3").PerformClick()

        Assert.True(Find(Of CheckBox)(view, "ChkRotEnc1").Checked)
    End Sub

    <Fact>
    Public Sub AnalogSLSavesToItsOwnBoardWhenTwoAreOpen()
        Dim first As String = AnalogBoard()
        Dim second As String = Path.Combine(Path.GetDirectoryName(first), "second")
        ' Copies the first board file with the path suffix 2 and a different serial, so the two
        ' views open distinct boards.
        File.WriteAllLines(second, File.ReadAllLines(first).Select(Function(l) l.Replace(AnalogPath, AnalogPath & "2").Replace("ASL0000000000001", "ASL0000000000002")))
        Dim view As Control = OpenView(GetType(USBChallengerView), AnalogPath)
        OpenView(GetType(USBChallengerView), AnalogPath & "2")
        ' Both logs are cleared after opening, so only the save's writes remain to check.
        ClearLog(first)
        ClearLog(second)

        Find(Of Button)(view, "Button1").PerformClick()

        ' The save must end on the first board with 92 and leave the second board's log empty.
        Assert.Equal("40 92 00 00 00 00", LogOf(first).LastOrDefault())
        Assert.Empty(LogOf(second))
    End Sub

    <Fact>
    Public Sub PuzzlePlusSLShowsTheImageAndSavesIt()
        Dim board As String = PuzzleBoard()
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        Assert.True(Find(Of CheckBox)(view, "CKbdEnabled").Checked)
        Assert.True(Find(Of CheckBox)(view, "CJ2Enabled").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkPOV1").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkPOV2").Checked)
        Assert.Equal(10, Find(Of ComboBox)(view, "CmbDebouncing").SelectedIndex)
        ' In a Like pattern, # matches one digit, so this counts visible buttons named like P1B00
        ' to P2B14; 30 must be showing.
        Assert.Equal(30, view.Controls.OfType(Of Button)().Count(Function(b) b.Name Like "P#B##" AndAlso b.Visible))

        Find(Of CheckBox)(view, "CJ1Enabled").Checked = False
        ' Cleared after the edit, so WrittenImage sees only this save's chunks.
        ClearLog(board)
        Find(Of Button)(view, "Button1").PerformClick()

        Dim expected As Byte() = SampleImage(board)
        ' Unchecking CJ1Enabled is expected to change byte 0 alone, to &H54, with the rest
        ' matching the sample.
        expected(0) = &H54
        ' Only the first 152 bytes are compared, out of the 157 in WrittenImage's buffer.
        Assert.Equal(expected.Take(152), WrittenImage(board).Take(152))
        ' Substring(0, 11) keeps the first four tokens, so any 92 line starting 00 92 00 00
        ' matches, whatever follows.
        Assert.Contains("00 92 00 00", LogOf(board).Select(Function(l) l.Substring(0, 11)))
        ' A late-bound call on the view's runtime type; every TelleLor2PATSAMView test ends with
        ' it.
        CObj(view).stopRefreshingDevice()
    End Sub

    ''' <summary>
    ''' Every button's dialog, answered with each box and modifier flipped and the keys left alone,
    ''' must write back exactly those flips: DeserializeButtonConfig reads what saveNewButtonConfig
    ''' writes (banks, bits, keycode pairs, shift key and wake-up table).
    ''' </summary>
    <Fact>
    Public Sub ButtonDialogOKChangesTheConfigurationEachButtonOwns()
        Dim board As String = PuzzleBoard()
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        Dim shownKeys As New List(Of String)
        ' P1B00 to P1B14, then P2B00 to P2B14, 30 names in that order, so shownKeys(0) is P1B00
        ' and shownKeys(4) is P1B04.
        For Each name In Enumerable.Range(0, 15).Select(Function(i) "P1B" & i.ToString("D2")).Concat(Enumerable.Range(0, 15).Select(Function(i) "P2B" & i.ToString("D2")))
            EditButton(view, name, Sub(dialog)
                                       For Each box In {"ChkNANC", "ChkJoystick", "ChkKeyboard", "ChkWakeUp", "ChkAutofire", "ChkShiftKey"}
                                           Find(Of CheckBox)(dialog, box).Checked = Not Find(Of CheckBox)(dialog, box).Checked
                                       Next
                                       For Each list In {"ListModifiers", "ListShiftModifiers"}
                                           ' Items 0 to 7 of both modifier lists are flipped; a
                                           ' list with fewer than eight items would throw here.
                                           For i = 0 To 7
                                               Find(Of CheckedListBox)(dialog, list).SetItemChecked(i, Not Find(Of CheckedListBox)(dialog, list).GetItemChecked(i))
                                           Next
                                       Next
                                       ' Records the key combos as shown before OK, to check that
                                       ' the dialog read the keycodes; the combos themselves are
                                       ' left unchanged.
                                       shownKeys.Add(Find(Of ComboBox)(dialog, "ComboKeys").Text & "/" & Find(Of ComboBox)(dialog, "ComboShiftKeys").Text)
                                       Find(Of Button)(dialog, "BtnOK").PerformClick()
                                   End Sub)
        Next
        ' Cleared after all 30 dialogs, so only the final save is compared.
        ClearLog(board)
        Find(Of Button)(view, "Button1").PerformClick()

        Assert.Equal("UP ARROW/NONE", shownKeys(0))
        Assert.Equal("NONE/A", shownKeys(4))
        Dim expected As Byte() = SampleImage(board)
        ' After all the flips, byte 2 must read 30.
        expected(2) = 30
        ' Bytes 3 to 7 are XORed with these masks: byte 3 stays as read, and &HFC leaves the low
        ' two bits of byte 4 unchanged.
        Dim wakeFlips As Byte() = {0, &HFC, &HFF, &HFF, &HFF}
        For i = 0 To 4
            expected(3 + i) = expected(3 + i) Xor wakeFlips(i)
        Next
        ' Four groups of four bytes, starting at 8, 12, 16 and 148; even banks flip all eight
        ' bits, and odd banks flip only the low seven (&H7F).
        For Each start In {8, 12, 16, 148}
            For bank = 0 To 3
                expected(start + bank) = expected(start + bank) Xor If(bank Mod 2 = 0, &HFF, &H7F)
            Next
        Next
        ' Range(0, 31) without 15 gives 30 indices, each flipping the bytes at 20 + 2b and 84 +
        ' 2b; b = 1 touches 22 and 86, while 50 and 114 (b = 15) stay as read.
        For Each button In Enumerable.Range(0, 31).Where(Function(b) b <> 15)
            expected(20 + button * 2) = expected(20 + button * 2) Xor &HFF
            expected(84 + button * 2) = expected(84 + button * 2) Xor &HFF
        Next
        Assert.Equal(expected.Take(152), WrittenImage(board).Take(152))
        CObj(view).stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub ButtonDialogCancelLeavesTheConfiguration()
        Dim board As String = PuzzleBoard()
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        EditButton(view, "P1B04", Sub(dialog)
                                      Find(Of CheckBox)(dialog, "ChkNANC").Checked = False
                                      ' Both a box and a key change before Cancel, so a leak of
                                      ' either would show in the written image.
                                      Find(Of ComboBox)(dialog, "ComboKeys").SelectedIndex = 5
                                      Find(Of Button)(dialog, "BtnCancel").PerformClick()
                                  End Sub)
        ClearLog(board)
        Find(Of Button)(view, "Button1").PerformClick()

        ' Cancel must leave every compared byte equal to the sample.
        Assert.Equal(SampleImage(board).Take(152), WrittenImage(board).Take(152))
        CObj(view).stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusSLCustomConfigWritesAndStoresThePreset()
        Dim board As String = PuzzleBoard()
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        ClearLog(board)
        Find(Of Button)(view, "Button4").PerformClick()

        Dim image As Byte() = WrittenImage(board)
        ' Button4 is expected to write these first three bytes and bytes 12 to 19 as given; the
        ' other bytes are not checked.
        Assert.Equal(New Byte() {&HDC, 7, &HFF}, image.Take(3))
        Assert.Equal(New Byte() {&HFF, &HF, &HFF, &HF, 0, &H70, 0, &H70}, image.Skip(12).Take(8))
        Assert.Contains("00 92 00 00", LogOf(board).Select(Function(l) l.Substring(0, 11)))
        CObj(view).stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusSLFactoryWritesTheDefaults()
        Dim board As String = PuzzleBoard()
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        ClearLog(board)
        AnswerBoxes("OK")
        Find(Of Button)(view, "Button2").PerformClick()
        AnswerBoxes(Nothing)

        Dim image As Byte() = WrittenImage(board)
        ' Checks bytes 0 to 15 and 20 to 23 of the factory image; bytes 16 to 19 and those from 24
        ' on are not checked.
        Assert.Equal(New Byte() {&H18, 7, &HFF, 0, 0, 0, 0, 0, 0, 0, 0, 0, &HFF, &HFF, &HFF, &HFF}, image.Take(16))
        Assert.Equal(New Byte() {0, &H52, 0, &H4F}, image.Skip(20).Take(4))
        CObj(view).stopRefreshingDevice()
    End Sub

    <Fact>
    Public Sub PuzzlePlusSLShowsPressedInputsOnTheButtons()
        ' This input state differs from PuzzleBoard's default in its fifth to seventh bytes.
        PuzzleBoard("00 A0 00 04 00 04 01 00")
        Dim view As Control = OpenView(GetType(TelleLor2PATSAMView), PuzzlePath)
        ' WaitFor retries until P1B10 turns white; the other two colours are read once, after that
        ' succeeds.
        Assert.True(WaitFor(Function() Find(Of Button)(view, "P1B10").BackColor = Color.White))
        Assert.Equal(Color.White, Find(Of Button)(view, "P2B00").BackColor)
        Assert.Equal(Color.PaleGreen, Find(Of Button)(view, "P1B04").BackColor)
        CObj(view).stopRefreshingDevice()
    End Sub
End Class
