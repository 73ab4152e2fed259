Public Class UpdateCheckTests
    ''' <summary>Needs UpdateServer.exe (stubs/UpdateServer) beside the tests.</summary>
    <Fact>
    Public Sub ServingTheProgramsOwnVersionAsksNothingAndGoesOnToTheMainWindow()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "update-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "products", "soft"))
        File.WriteAllText(Path.Combine(folder, "products", "soft", "usbpctrev"), "1.0.0.0")
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateServer.exe") & """ """ & folder & """ 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://" & server.StandardOutput.ReadLine().Split(" "c).Last())
        Dim boxes As New List(Of String)
        Dim answerer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler answerer.Tick, Sub()
                                      For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                          boxes.Add(box.Text)
                                          box.Close()
                                      Next
                                  End Sub
        Dim mainWindow As Form1 = MainForm()
        Try
            mainWindow.Show()
            Assert.All(boxes, Sub(caption) Assert.Equal("Lenguage detection", caption))
            Assert.Equal("GET http://www.vendor.example/products/soft/usbpctrev HTTP/1.1", server.StandardOutput.ReadLine())
            Assert.True(mainWindow.Visible)
        Finally
            answerer.Dispose()
            server.Kill()
        End Try
    End Sub
End Class
