''' <summary>The main window (the program's default Form1) and its Options menu.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' Shows the default Form1 as the program starts it, answering its message boxes. With no update
    ''' server on the proxy's port, the update check fails at once.
    ''' </summary>
    Private Shared Function ShowMainWindow() As Form1
        ' Set before Show, because requests the form creates while it loads read
        ' WebRequest.DefaultWebProxy at that moment.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        AnswerBoxes("OK")
        MainForm.Show()
        Pump(200)
        ' Pairs with the AnswerBoxes("OK") call above, so any box the window raises while starting
        ' must appear within the 200 ms pumped here.
        AnswerBoxes(Nothing)
        Return MainForm()
    End Function

    <Fact>
    Public Sub ListsThePluggedBoardsAndOpensTheFirstOnesScreen()
        ' Both copies go into the folder of the board WriteBoard returns, so the window lists the
        ' three files together.
        Dim folder As String = Path.GetDirectoryName(WriteBoard())
        Dim miniJoy As String = CopyBoard(folder, "fe01-usb-mini-joy.board")
        CopyBoard(folder, "ffa1-usb-mini-analog.board")
        Dim window As Form1 = ShowMainWindow()
        Dim panel As Panel = Find(Of Panel)(window, "PanelDevices")
        ' The order is compared exactly: the fe01 board's button comes before the ffa1 board's.
        Assert.Equal({"USB Mini Joy v1.01", "USB Mini Analog"}, panel.Controls.Cast(Of RadioButton)().Select(Function(b) b.Text))
        Assert.True(window.Controls.OfType(Of USBMiniJoyView)().Single().Visible)

        File.Delete(miniJoy)
        ' The window picks up the deleted file on its own, so the test polls instead of asserting
        ' at once. The remaining button must then be checked and its screen shown.
        Assert.True(WaitFor(Function() panel.Controls.Count = 1))
        Assert.True(CType(panel.Controls(0), RadioButton).Checked)
        Assert.True(window.Controls.OfType(Of USBMiniAnalogView)().Single().Visible)

        ' With every board file gone, the label for no devices must become visible.
        For Each board As String In Directory.GetFiles(folder)
            File.Delete(board)
        Next
        Assert.True(WaitFor(Function() Find(Of Label)(window, "LblNoDevices").Visible))
    End Sub

    <Fact>
    Public Sub ABoardOpensWithTheSavedAudioSetting()
        CopyBoard(Path.GetDirectoryName(WriteBoard()), "fe01-usb-mini-joy.board")
        ' My.MySettings is Friend in a VB project, so it is reached through reflection and used
        ' late-bound through Object.
        Dim settings As Object = GetType(Form1).Assembly.GetType("TelleLor.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings.CanPlayAudio = True
        ' Saved before the window is shown, so the view it opens reads the stored value.
        settings.Save()
        Try
            Dim view As USBMiniJoyView = ShowMainWindow().Controls.OfType(Of USBMiniJoyView)().Single()
            Dim options As MediaOptions = GetType(USBMiniJoyView).GetField("_artWorkOptions", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(view)
            Assert.True(options.canPlayAudio)
        Finally
            ' Reset in Finally so later tests start with audio off even if the assertion fails.
            settings.CanPlayAudio = False
            settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsSaveTheirSettings()
        WriteBoard()
        Dim window As Form1 = ShowMainWindow()
        Dim settings As Object = GetType(Form1).Assembly.GetType("TelleLor.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' Items(0) is taken as the File menu. DropDownItems are looked up by their Name key.
        Dim fileMenu As ToolStripMenuItem = window.Controls.OfType(Of MenuStrip)().Single().Items(0)
        Dim optionsMenu As ToolStripMenuItem = fileMenu.DropDownItems("OpcionesToolStripMenuItem")
        For Each item As String In {"PermitirAudioToolStripMenuItem", "CheckUpdatesOnStartupToolStripMenuItem"}
            Dim menuItem As ToolStripMenuItem = optionsMenu.DropDownItems(item)
            Dim before As Boolean = menuItem.Checked
            menuItem.PerformClick()
            ' Reload rereads the stored values, so the assertion passes only if the click saved
            ' the setting, not just changed it in memory.
            settings.Reload()
            ' The item name chooses which setting to compare. For example, PermitirAudio checks
            ' CanPlayAudio and the other item checks checkUpdates.
            Assert.Equal(Not before, If(item.StartsWith("Permitir"), settings.CanPlayAudio, settings.checkUpdates))
            ' A second click restores the original state for the next item and the next test.
            menuItem.PerformClick()
        Next
    End Sub

    ''' <summary>Starts TelleLor.exe as its users do, with no saved settings and a Spanish locale.</summary>
    <Fact>
    Public Sub FirstStartWithASpanishLocaleSavesSpanish()
        ' A fresh folder name per run means the started program finds no saved settings.
        Dim home As String = Path.Combine(Path.GetTempPath(), "home-" & Guid.NewGuid().ToString("N"))
        Dim program As Process = StartProgram(home, "LANG", "es_ES.UTF-8", "http_proxy", "http://127.0.0.1:9")
        Try
            Assert.True(WaitFor(Function() SavedSetting(home, "es"), 30))
        Finally
            ' Kill is in Finally, so the process ends even when the wait fails.
            program.Kill()
        End Try
    End Sub
End Class
