' Reads and writes key mappings on a HID keypad device through 33-byte reports. The first byte is
' 0, the second is a command code and the third is a key index. readKeys and writeKey open the
' device on first use and report any failure as False. readKeys fills a shared 21-slot array that
' the indexer and keyValues expose. Close releases the device.
Imports TelleLor.keyValue
Public Class USBMiniKeyv4Matrix
    Public Enum USBMiniKeyv4MatrixModes As Byte
        MODE_SINGLE_BUTTONS = 0
        MODE_KEY_4x4 = 1
        MODE_KEY_4x3 = 2
    End Enum

    Protected Friend _myDev As HidLibrary.HidDevice = Nothing
    Protected Friend _mode As USBMiniKeyv4MatrixModes = USBMiniKeyv4MatrixModes.MODE_SINGLE_BUTTONS
    ''' <summary>
    ''' An upper bound of 20 gives 21 slots, indices 0 through 20, and each slot stays Nothing until
    ''' readKeys fills it.
    ''' </summary>
    Protected Friend _keyValues(20) As keyValue 'Only get to 20 from configuration.

    Public Sub New()
    End Sub

    Public Sub New(ByRef aHidDevice As HidLibrary.HidDevice)
        _myDev = aHidDevice
    End Sub

    ''' <summary>
    ''' Indices above 20 return a new empty keyValue instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property getKey(ByVal keyNumber As Integer) As keyValue
        Get
            If (Not keyNumber > UBound(_keyValues)) Then
                Return _keyValues(keyNumber)
            Else
                Return New keyValue()
            End If
        End Get
    End Property

    Public ReadOnly Property keyValues() As Object
        Get
            Return _keyValues
        End Get
    End Property

    Public Function readKeys() As Boolean
        If IsNothing(_myDev) Then
            Return False
        End If
        Try
            Dim deviceData As HidLibrary.HidDeviceData
            If Not _myDev.IsOpen Then
                Call _myDev.OpenDevice()
            End If
            'Send configuration packet
            For i As Integer = 0 To UBound(_keyValues)
                Dim buffer(32) As Byte
                buffer(0) = 0
                ' Command 6 asks for the mapping of the key whose index is in byte 2, and the
                ' reply carries it back in bytes 3 and 4.
                buffer(1) = 6
                buffer(2) = CByte(i)
                If Not _myDev.Write(buffer) Then
                    Return False 'Failed Write
                End If
                ' Waits up to 200 ms for each reply; a failed read stops the scan, but slots read
                ' before it keep their new values.
                deviceData = _myDev.Read(200)
                If Not (deviceData.Status = HidLibrary.HidDeviceData.ReadStatus.Success) Then
                    Return False 'Failed Read
                End If
                _keyValues(i) = New keyValue(deviceData.Data(3), deviceData.Data(4))
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function writeKey(ByVal keyPosition As Integer, ByVal keyV As keyValue) As Boolean
        Try
            If IsNothing(_myDev) Then
                Return False
            End If
            ' Positions above 20 are refused, which matches the slot range readKeys uses.
            If (keyPosition > UBound(keyValues)) Then
                Return False
            End If
            If Not _myDev.IsOpen Then
                Call _myDev.OpenDevice()
            End If
            'Send configuration packet
            Dim buffer(32) As Byte
            buffer(0) = 0
            ' Command 5 stores a modifier mode and a key code; no reply is read, so True means
            ' only that the write succeeded.
            buffer(1) = 5
            buffer(2) = CByte(keyPosition)
            buffer(3) = keyV._modifierMode
            buffer(4) = keyV.keyCode
            If Not _myDev.Write(buffer) Then
                Return False 'Failed Write
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Sub Close()
        ' Does nothing if no device was given or it is already closed; later reads and writes
        ' reopen it.
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then
            Call _myDev.CloseDevice()
        End If
    End Sub
End Class
