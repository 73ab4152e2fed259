Imports HidLibrary

''' <summary>
''' USBMaximumView plus the pulse delay and the sixteen pulse enables. USBMaximum4 is a class of
''' its own and the screens use the models' Friend fields, which late binding cannot reach, so the
''' base view's _myDev (a USBMaximum, whose commands USBMaximum4 repeats unchanged) drives the
''' shared settings and _myDev4, on the same device, the pulses.
''' </summary>
Public Class USBMaximum4View
    Protected Friend _myDev4 As USBMaximum4

    Private Sub USBMaximum4View_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblPulseDelay.Text = String.Format(Form1.lenguageDictionary("USBMaximumPulseDelay"))
        For i As Integer = 1 To 16
            Controls("ChkPulse" & i).Text = String.Format(Form1.lenguageDictionary("USBMaximumPulseEnable"), i)
        Next
    End Sub

    Public Overrides Sub initialize(ByRef objectWatched As HidDevice)
        MyBase.initialize(objectWatched)
        _myDev4 = New USBMaximum4(objectWatched)
    End Sub

    Public Overrides Sub showDeviceCurrentInfo()
        MyBase.showDeviceCurrentInfo()
        If IsNothing(_myDev4) Then Exit Sub

        If Not _myDev4.readPulsesConfig() Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
        NumPulseDelay.Value = _myDev4._pulse_delay
        ' Box i + 1 shows enable byte i; any non-zero byte shows as enabled.
        For i As Integer = 0 To 15
            CType(Controls("ChkPulse" & (i + 1)), CheckBox).Checked = _myDev4._pulse_enable(i) <> 0
        Next
    End Sub

    Protected Overrides Function writeDeviceInfo() As Boolean
        _myDev4._pulse_delay = NumPulseDelay.Value
        For i As Integer = 0 To 15
            _myDev4._pulse_enable(i) = IIf(CType(Controls("ChkPulse" & (i + 1)), CheckBox).Checked, 1, 0)
        Next
        Return MyBase.writeDeviceInfo() And _myDev4.writePulsesConfig()
    End Function
End Class
