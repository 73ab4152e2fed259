' Reads and writes a block of six rotary-encoder settings on a HID device, holding them in this
' class's fields. The read fills the fields from the device's reply, and the write sends the
' current field values back, so the fields should be read or set before writing. Both open the
' device when needed and return False instead of throwing. Close releases the device.
Imports HidLibrary

Public Class USBMiniJoy
    ''' <summary>
    ''' Can be Nothing (parameterless constructor), so every method checks it before use.
    ''' </summary>
    Protected Friend _myDev As HidDevice = Nothing

    Protected Friend _ROT_ENC_COUNT As Byte
    Protected Friend _ROT_ENC_INITIAL_BUTTON_NMR As Byte
    Protected Friend _ROT_ENC_PRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_UNPRESSED_LOOPS_COUNT As Byte
    Protected Friend _ROT_ENC_ANTIBOUNDS As Byte
    Protected Friend _ROT_ENC_MAX_ACCUM_COUNT As Byte
    Sub New()

    End Sub
    Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub

    Function readRotaryEncodersConfig() As Boolean
        If IsNothing(_myDev) Then
            Return False
        End If
        Try
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            ' New Byte(32) allocates 33 bytes (indices 0 to 32): byte 0 is the report ID and byte
            ' 1 the command.
            Dim request() As Byte = New Byte(32) {}
            request(0) = 0
            request(1) = USBMiniJoyCMD.CMD_GET_ROT_ENC_CONFIG
            If Not _myDev.Write(request) Then
                Return False
            End If

            ' Waits up to 200 ms for the reply.
            Dim response As HidDeviceData = _myDev.Read(200)

            If Not response.Status = HidDeviceData.ReadStatus.Success Then
                Return False
            End If

            ' The reply uses the same offsets 2 to 7, in the same order, that the write request
            ' uses.
            _ROT_ENC_COUNT = response.Data(2)
            _ROT_ENC_INITIAL_BUTTON_NMR = response.Data(3)
            _ROT_ENC_PRESSED_LOOPS_COUNT = response.Data(4)
            _ROT_ENC_UNPRESSED_LOOPS_COUNT = response.Data(5)
            _ROT_ENC_ANTIBOUNDS = response.Data(6)
            _ROT_ENC_MAX_ACCUM_COUNT = response.Data(7)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Function writeRotaryEncondersConfig() As Boolean

        Try
            If IsNothing(_myDev) Then
                Return False
            End If

            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If

            Dim request() As Byte = New Byte(32) {}
            request(0) = 0
            request(1) = USBMiniJoyCMD.CMD_SET_ROT_ENC_CONFIG
            request(2) = _ROT_ENC_COUNT
            request(3) = _ROT_ENC_INITIAL_BUTTON_NMR
            request(4) = _ROT_ENC_PRESSED_LOOPS_COUNT
            request(5) = _ROT_ENC_UNPRESSED_LOOPS_COUNT
            request(6) = _ROT_ENC_ANTIBOUNDS
            request(7) = _ROT_ENC_MAX_ACCUM_COUNT
            ' The last byte is the command byte XOR 0xFF; for example, a command byte of 0x10
            ' gives 0xEF.
            request(32) = request(1) Xor &HFF

            ' True means only that the write went out; no reply is read to confirm it.
            If Not _myDev.Write(request) Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Does nothing if no device is set or it is already closed.
    ''' </summary>
    Sub Close()
        If IsNothing(_myDev) Then
            Exit Sub
        End If

        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub

End Class
