Public Class UpdateCheckTests
    ''' <summary>
    ''' Starts TelleLor.exe twice as its users do, the update server stand-in (UpdateServer.exe, beside the
    ''' tests) as its proxy: the first start asks for the language, the second checks for updates. A
    ''' question or an error box there would stop the start before the board is opened.
    ''' </summary>
    <Fact>
    Public Sub ServingTheProgramsOwnVersionAsksNothingAndGoesOnToTheMainWindow()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "update-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "products", "soft"))
        File.WriteAllText(Path.Combine(folder, "products", "soft", "usbpctrev"), "1.0.0.0")
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") & """ """ & folder & """ 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim proxy As String = "http://" & server.StandardOutput.ReadLine().Split(" "c).Last()
        Dim board As String = CopyBoard(Path.GetDirectoryName(WriteBoard()), "fe01-usb-mini-joy.board")
        Dim home As String = Path.Combine(Path.GetTempPath(), "home-" & Guid.NewGuid().ToString("N"))
        Dim program As Process = StartProgram(home, "LANG", "en_US.UTF-8", "http_proxy", proxy)
        Try
            Assert.True(WaitFor(Function() SavedSetting(home, "en-US"), 30))
            program.Kill()
            program = StartProgram(home, "LANG", "en_US.UTF-8", "http_proxy", proxy)
            Assert.Equal("GET http://www.vendor.example/products/soft/usbpctrev HTTP/1.1", server.StandardOutput.ReadLine())
            Assert.True(WaitFor(Function() LogOf(board).Any(), 30))
        Finally
            program.Kill()
            server.Kill()
        End Try
    End Sub
End Class
