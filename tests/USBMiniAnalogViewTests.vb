''' <summary>
''' Checks that the axis boxes follow the 0F reply's bits and that a save writes them back: byte 05
''' shows axes 1 and 3, and checking axis 2 writes 07 in an 0E report.
''' </summary>
Public Class USBMiniAnalogViewTests
    Private Const DevicePath As String = "\\?\hid#vid_ffff&pid_ffa1&mi_01#test"

    <Fact>
    Public Sub ShowsTheBoardsAxesAndSavesTheChangedOnes()
        Dim board As String = WriteBoard("path " & DevicePath, "vid FFFF", "pid FFA1", "reply 0F = 00 0F 05 01 02 03 04 05 06 07 08")
        Dim view As Control = OpenView(GetType(USBMiniAnalogView), DevicePath)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe1").Checked)
        Assert.False(Find(Of CheckBox)(view, "ChkAxe2").Checked)
        Assert.True(Find(Of CheckBox)(view, "ChkAxe3").Checked)

        Find(Of CheckBox)(view, "ChkAxe2").Checked = True
        Find(Of Button)(view, "Button1").PerformClick()

        ' Substring(0, 35) keeps the first twelve tokens, so the rest of the report is not
        ' compared.
        Assert.Contains("00 0E 07 01 02 03 04 05 06 07 08 A1", LogOf(board).Select(Function(l) l.Substring(0, 35)))
    End Sub
End Class
