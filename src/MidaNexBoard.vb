' Keeps a local copy of a HID board's axis settings and mode, and moves them to and from the
' device through fixed-layout output reports sent with HidLibrary. The axis get and set members
' change only the cached mask and value array. readAxesInfo fills that cache from the board, and
' writeAxesInfo sends it back together with a save byte. The mode methods exchange a single byte
' in the same way. Each device method opens the device on demand if it is closed, and Close
' releases it.
Imports System.Runtime.InteropServices
Imports LibUsbDotNet
Imports LibUsbDotNet.DeviceNotify
Imports HidLibrary
Imports System.Threading.Thread

Public Class MidaNexBoard
    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used, so every device method then
    ''' returns its failure value.
    ''' </summary>
    Protected Friend _myDev As HidDevice = Nothing
    ''' <summary>
    ''' Holds one bit per axis: axis n is bit n-1, and a set bit means enabled, as setAxeEnabled and
    ''' getAxeEnabled read it.
    ''' </summary>
    Protected Friend _axes_disabled As Byte
    Protected Friend _mode As MidaNexBoardModes
    ''' <summary>
    ''' Has nine entries (0 to 8), but only entries 0 to 7 are read from or written to the device.
    ''' </summary>
    Protected Friend _disabled_values(8) As Byte

    Public Sub New()

    End Sub

    Public Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub
    '***************************************************************************************************************************************************************************************************************************************************************
    'disabled axes properties
    '***************************************************************************************************************************************************************************************************************************************************************
    Default Public ReadOnly Property getAxeDisabledValue(ByVal axeNumber As Integer) As Byte
        Get
            ' Does no bounds check, so an index outside 0 to 8 throws.
            Return _disabled_values(axeNumber)
        End Get
    End Property
    ''' <summary>
    ''' Example: for axis 3 the bit value is 2^2 = 4. Enabling it on a mask of &amp;H01 gives
    ''' &amp;H05, and disabling it afterwards ANDs with 4 Xor &amp;HFF = &amp;HFB, which gives
    ''' &amp;H01 again.
    ''' </summary>
    Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)
        Dim bit_value As Byte

        'check if the axe number is within the allowed range
        If axeNumber > 8 Then Exit Sub
        'find the flag that it's associated with the particular axe
        bit_value = Math.Pow(2, axeNumber - 1)
        If enabled Then
            'or it with the existing value to alter only the specific bit
            _axes_disabled = _axes_disabled Or bit_value
        Else
            'negate the bit value and do and operation with the existing value
            _axes_disabled = _axes_disabled And (bit_value Xor &HFF)
        End If
    End Sub
    ''' <summary>
    ''' Axis numbers below 1 give a fractional power of two that rounds to a bit value of 0, so for
    ''' them the test fails and the result is False.
    ''' </summary>
    Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean
        Dim bit_value As Byte

        'check if the axe number is within the allowed range
        If axeNumber > 8 Then Return False
        'find the flag that it's associated with the particular axe
        bit_value = Math.Pow(2, axeNumber - 1)
        If (_axes_disabled And bit_value) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    '***************************************************************************************************************************************************************************************************************************************************************
    Public Sub setDisabledValue(ByVal axeNumber As Integer, ByVal value As Byte)
        ' Accepts indexes 0 to 8, silently ignores larger ones, and throws on negative ones.
        If axeNumber < _disabled_values.Count Then _disabled_values(axeNumber) = value
    End Sub
    Public ReadOnly Property disabledValues()
        Get
            Return _disabled_values
        End Get
    End Property
    '***************************************************************************************************************************************************************************************************************************************************************
    'board modes properties
    '***************************************************************************************************************************************************************************************************************************************************************
    Public Function readAxesInfo() As Boolean
        If IsNothing(_myDev) Then Return False
        Try
            ' The 33-byte report holds the report ID in byte 0 and the opcode in byte 1.
            Dim messageBuffer(32) As Byte
            Dim aHidData As HidDeviceData

            If IsNothing(_myDev) Then Return False
            If _myDev.IsOpen = False Then _myDev.OpenDevice()

            messageBuffer(0) = 0 'always a zero is the first byte
            messageBuffer(1) = 15
            If _myDev.Write(messageBuffer) = False Then Return False

            ' Waits up to 200 ms for the reply, which must be successful before its bytes are
            ' used.
            aHidData = _myDev.Read(200)
            'check if an error has occured
            If aHidData.Status <> HidDeviceData.ReadStatus.Success Then Return False

            ' The reply carries the mask in byte 2 and the eight disabled values in bytes 3 to 10,
            ' which is the same layout writeAxesInfo sends.
            _axes_disabled = aHidData.Data(2)
            _disabled_values(0) = aHidData.Data(3)
            _disabled_values(1) = aHidData.Data(4)
            _disabled_values(2) = aHidData.Data(5)
            _disabled_values(3) = aHidData.Data(6)
            _disabled_values(4) = aHidData.Data(7)
            _disabled_values(5) = aHidData.Data(8)
            _disabled_values(6) = aHidData.Data(9)
            _disabled_values(7) = aHidData.Data(10)
        Catch ex As Exception
            ' Any exception, including one from opening the device, is reported as False, and part
            ' of the cache may already have been overwritten.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as the write is accepted, because no reply is read to confirm it.
    ''' </summary>
    Public Function writeAxesInfo() As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If _myDev.IsOpen = False Then _myDev.OpenDevice()

            Dim messageBuffer(32) As Byte

            messageBuffer(0) = 0 'always a zero is the first byte
            messageBuffer(1) = 14
            messageBuffer(2) = _axes_disabled
            messageBuffer(3) = _disabled_values(0)
            messageBuffer(4) = _disabled_values(1)
            messageBuffer(5) = _disabled_values(2)
            messageBuffer(6) = _disabled_values(3)
            messageBuffer(7) = _disabled_values(4)
            messageBuffer(8) = _disabled_values(5)
            messageBuffer(9) = _disabled_values(6)
            messageBuffer(10) = _disabled_values(7)
            messageBuffer(11) = &HA1 'the save command
            If _myDev.Write(messageBuffer) = False Then Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Null device and exceptions return NULL, while a failed write or read returns
    ''' MODE_64_BUTTONS, so callers cannot tell a failed exchange from a real 64-button mode.
    ''' </summary>
    Public Function readBoardMode() As MidaNexBoardModes
        If IsNothing(_myDev) Then Return MidaNexBoardModes.NULL
        Try
            Dim messageBuffer(32) As Byte
            Dim aHidData As HidDeviceData

            If IsNothing(_myDev) Then Return MidaNexBoardModes.MODE_64_BUTTONS
            If _myDev.IsOpen = False Then _myDev.OpenDevice()

            messageBuffer(0) = 0 'always a zero is the first byte
            messageBuffer(1) = 26
            If _myDev.Write(messageBuffer) = False Then Return MidaNexBoardModes.MODE_64_BUTTONS

            aHidData = _myDev.Read(200)
            'check if an error has occured
            If aHidData.Status <> HidDeviceData.ReadStatus.Success Then Return MidaNexBoardModes.MODE_64_BUTTONS

            ' The raw reply byte is stored as the mode without checking that it names a defined
            ' enum member.
            _mode = aHidData.Data(2)
            Return _mode
        Catch ex As Exception
        End Try

        Return MidaNexBoardModes.NULL
    End Function

    Public Function writeBoardMode(ByVal aMode As MidaNexBoardModes) As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If _myDev.IsOpen = False Then _myDev.OpenDevice()

            Dim messageBuffer(32) As Byte

            messageBuffer(0) = 0 'always a zero is the first byte
            messageBuffer(1) = 25 'the command opcode is written in the opcode byte
            ' Example: opcode 25 gives a guard byte of 25 Xor 255 = 230.
            messageBuffer(2) = messageBuffer(1) Xor &HFF 'command opcode register is protected and its value is only accepted if it is the bitwize complement of the opcode byte
            ' The mode travels as one byte, so enum values above 255 would not fit.
            messageBuffer(3) = aMode
            If _myDev.Write(messageBuffer) = False Then Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    '***************************************************************************************************************************************************************************************************************************************************************
    'Disconnection, Termination, and reset
    '***************************************************************************************************************************************************************************************************************************************************************
    Public Sub Close()
        If IsNothing(_myDev) Then Exit Sub
        ' Closes the device only if it is open, so calling Close twice or before any use does
        ' nothing.
        If _myDev.IsOpen Then _myDev.CloseDevice()
    End Sub

    Public Function RestoreFactorySettings() As Boolean
        If IsNothing(_myDev) Then Return False
        If _myDev.IsOpen = False Then _myDev.OpenDevice()

        ' Setting &HFF marks all eight axes as enabled, and all nine cached values are zeroed.
        _axes_disabled = &HFF
        For i As Integer = 0 To _disabled_values.Length - 1
            _disabled_values(i) = 0
        Next

        ' The cache is already reset before this write, so if the write fails the local copy no
        ' longer matches the board until readAxesInfo runs again.
        Return writeAxesInfo()
    End Function
End Class
