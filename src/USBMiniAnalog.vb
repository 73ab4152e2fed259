' Wraps a HID device that stores an eight-bit axis mask and eight per-axis bytes, and exchanges
' them through 33-byte reports. readAxesInfo fills the cached mask and values from the device. The
' setters change only that cache, so edits reach the device only when writeAxesInfo sends the
' cache back. The read, write and restore methods open the device on demand, and read and write
' turn exceptions into a False result.
Imports HidLibrary

Public Class USBMiniAnalog
    Protected Friend _myDev As HidDevice = Nothing
    ''' <summary>
    ''' Bit n-1 holds axis n, counting axes from one. setAxeEnabled sets the bit to enable the axis,
    ''' and getAxeEnabled reports a set bit as enabled.
    ''' </summary>
    Protected Friend _axes_disabled As Byte
    ''' <summary>
    ''' Declared with upper bound 8, so it has nine bytes indexed from zero, but only indexes 0 to 7
    ''' are read from or written to the device.
    ''' </summary>
    Protected Friend _disabled_values(8) As Byte
    Sub New()
    End Sub

    Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub


    ''' <summary>
    ''' Indexes the cache from zero, unlike the one-based axis numbers of setAxeEnabled and
    ''' getAxeEnabled.
    ''' </summary>
    Public ReadOnly Property getAxeDisabledValue(axeNumber As Integer) As Byte
        Get
            Return _disabled_values(axeNumber)
        End Get
    End Property

    Public Sub setAxeEnabled(axeNumber As Integer, enabled As Boolean)
        Dim v As Byte
        If axeNumber > 8 Then Exit Sub
        ' For axis 3, v is 2^2 = 4. Enabling ORs in 4, and disabling ANDs with 4 Xor 255 = 251,
        ' which clears only that bit and leaves the other axes unchanged.
        v = Math.Pow(2, axeNumber - 1)
        If enabled Then
            _axes_disabled = _axes_disabled Or v
        Else
            _axes_disabled = _axes_disabled And (v Xor 255)
        End If
    End Sub

    Public Function getAxeEnabled(axeNumber As Integer) As Boolean
        Dim res As Byte
        Dim v As Byte
        If axeNumber > 8 Then Return False
        v = Math.Pow(2, axeNumber - 1)
        ' Masking leaves either 0 or v, and a nonzero Byte converts to True.
        res = _axes_disabled And v
        If res Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub setDisabledValue(axeNumber As Integer, value As Byte)
        ' Indexes 0 to 8 fit the nine-byte array; larger ones are ignored without error.
        If axeNumber < _disabled_values.Count Then
            _disabled_values(axeNumber) = value
        End If
    End Sub

    Public ReadOnly Property disabledValues
        Get
            Return _disabled_values
        End Get
    End Property

    ''' <summary>
    ''' Sends report ID 0 with command byte &amp;HF and waits up to 200 ms for the reply. Reply byte
    ''' 2 becomes the mask and bytes 3 to 10 the eight values. A failed write, a non-successful read
    ''' or any exception returns False.
    ''' </summary>
    Public Function readAxesInfo() As Boolean
        If IsNothing(_myDev) Then Return False
        Dim data As HidDeviceData
        Dim b(32) As Byte
        Try
            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            b(0) = &H0
            b(1) = &HF
            If Not _myDev.Write(b) Then Return False

            data = _myDev.Read(200)
            If data.Status <> HidDeviceData.ReadStatus.Success Then Return False
            _axes_disabled = data.Data(2)
            _disabled_values(0) = data.Data(3)
            _disabled_values(1) = data.Data(4)
            _disabled_values(2) = data.Data(5)
            _disabled_values(3) = data.Data(6)
            _disabled_values(4) = data.Data(7)
            _disabled_values(5) = data.Data(8)
            _disabled_values(6) = data.Data(9)
            _disabled_values(7) = data.Data(10)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Uses the same byte layout as the reply parsed by readAxesInfo, under command byte &amp;HE;
    ''' bytes 12 to 32 stay zero.
    ''' </summary>
    Public Function writeAxesInfo() As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            Dim b(32) As Byte
            b(0) = &H0
            b(1) = &HE
            b(2) = _axes_disabled
            b(3) = _disabled_values(0)
            b(4) = _disabled_values(1)
            b(5) = _disabled_values(2)
            b(6) = _disabled_values(3)
            b(7) = _disabled_values(4)
            b(8) = _disabled_values(5)
            b(9) = _disabled_values(6)
            b(10) = _disabled_values(7)

            b(11) = &HA1 ' Mark the end of the cofiguration
            If Not _myDev.Write(b) Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Only closes the HID device and does not dispose it, so the read and write methods can reopen
    ''' it later.
    ''' </summary>
    Public Sub Close()
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then _myDev.CloseDevice()
    End Sub

    ''' <summary>
    ''' Sets every mask bit (&amp;HFF, all axes enabled) and zeroes all nine cached values, then
    ''' returns the result of writeAxesInfo. OpenDevice here runs outside any Try, so an exception
    ''' from it reaches the caller.
    ''' </summary>
    Public Function RestoreFactorySettings() As Boolean
        If IsNothing(_myDev) Then Return False
        If Not _myDev.IsOpen Then Me._myDev.OpenDevice()

        Me._axes_disabled = &HFF

        For i As Integer = 0 To _disabled_values.Length - 1
            _disabled_values(i) = 0
        Next
        Return writeAxesInfo()
    End Function

End Class
