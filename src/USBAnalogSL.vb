''' <summary>
''' Wraps an optional HID device and closes it only when one is present and open. It also keeps one
''' byte of per-axis flags for axes 1 to 8, where axis n uses bit n-1; for example, axis 3 uses mask
''' 4. setAxeEnabled sets that bit when enabling and clears it otherwise, and getAxeEnabled returns
''' true when the bit is set. Axis numbers above 8 are ignored by setAxeEnabled and read as false by
''' getAxeEnabled.
''' </summary>
Public Class USBAnalogSL

    Protected Friend _myDev As HidLibrary.HidDevice = Nothing
    Protected Friend _myDevWrapped As LibUsbDotNet.UsbDevice = Nothing
    Protected Friend _axes_disabled As Byte
    Public Sub New()
        'Do Nothing for now
    End Sub
    Public Sub New(ByRef aHidDevice As HidLibrary.HidDevice)
        _myDev = aHidDevice
    End Sub

    Public Sub Close()
        If IsNothing(_myDev) Then
            Return
        End If
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If

    End Sub
    Public Sub setAxeEnabled(axeNumber As Integer, enabled As Boolean)
        Dim mask As Byte
        If axeNumber > 8 Then
            Return
        End If
        mask = Math.Pow(2, axeNumber - 1)
        If enabled Then
            _axes_disabled = _axes_disabled Or mask
        Else 'cause it's disabled, clear the bit
            _axes_disabled = _axes_disabled And (mask Xor 255)
        End If
    End Sub
    Public Function getAxeEnabled(axeNumber As Integer) As Boolean

        Dim mask As Byte
        If axeNumber > 8 Then
            Return False
        End If
        mask = Math.Pow(2, axeNumber - 1)
        If (_axes_disabled And mask) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function


End Class
