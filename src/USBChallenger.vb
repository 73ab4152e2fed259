''' <summary>
''' Keeps an optional HID device it can close and one byte where bit n-1 marks axis n (1 to 8) as
''' enabled, shared by the setter and getter.
''' </summary>
Public Class USBChallenger

    Protected Friend _myDev As HidLibrary.HidDevice = Nothing
    Protected Friend _myDevWrapped As LibUsbDotNet.UsbDevice = Nothing
    Protected Friend _axes_disabled As Byte


    Public Sub New()

    End Sub

    Public Sub New(ByRef aHidDevice As HidLibrary.HidDevice)
        _myDev = aHidDevice
    End Sub

    Public Sub Close()
        ' Does nothing without a device.
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub

    Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)


        If axeNumber > 8 Then
            Exit Sub
        End If

        ' Axis 3 gives 2^2 = 4; axis 0 or lower rounds to mask 0, changing nothing.
        Dim axeValue As Byte = Math.Pow(2, axeNumber - 1)

        If enabled Then
            _axes_disabled = _axes_disabled Or axeValue
        Else
            ' Mask 4 Xor 255 = 251 clears only that bit.
            _axes_disabled = _axes_disabled And (axeValue Xor &HFF)
        End If

    End Sub

    Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean

        If axeNumber > 8 Then
            Return False
        End If

        Dim axeValue As Byte = Math.Pow(2, axeNumber - 1)

        ' Any nonzero result counts as set.
        If (_axes_disabled And axeValue) Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
