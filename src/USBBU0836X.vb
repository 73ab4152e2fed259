' Keeps a local copy of a HID device's eight-bit axis mask and its per-axis disabled values, and
' syncs that copy through 33-byte output reports. readAxesInfo sends command &HF and replaces the
' local copy from the reply. The setters change only the local copy, and writeAxesInfo sends all
' of it with command &HE. Edits should follow a read, because a write sends every field. The
' device methods open the device when needed, and Close releases it.
Imports HidLibrary
Public Class USBBU0836X
    Protected Friend _myDev As HidDevice = Nothing
    ''' <summary>
    ''' Bit n-1 holds axis n, and a set bit means enabled, as getAxeEnabled and
    ''' RestoreFactorySettings treat it.
    ''' </summary>
    Protected Friend _axes_disabled As Byte
    ''' <summary>
    ''' Bound 8 gives nine elements, but only indexes 0 to 7 are read from or sent to the device.
    ''' </summary>
    Protected Friend _disabled_values(8) As Byte

    Public Sub New()
    End Sub
    Public Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub
    Default Public ReadOnly Property getAxeDisabledValue(ByVal axeNumber As Integer) As Byte
        Get
            Return _disabled_values(axeNumber)
        End Get
    End Property
    Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)
        If axeNumber > 8 Then : Return : End If
        ' Axis 3 gives 2^2 = 4 (&H04), and clearing it ANDs with 4 Xor &HFF = &HFB, so the other
        ' bits stay. Axis 0 gives 0.5, which converts to 0 and changes nothing.
        Dim single_byte As Byte = 2 ^ (axeNumber - 1)
        If enabled Then
            _axes_disabled = _axes_disabled Or single_byte
        Else
            _axes_disabled = _axes_disabled And (single_byte Xor &HFF)
        End If
    End Sub
    Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean
        If axeNumber > 8 Then : Return False : End If
        Dim single_byte As Byte = 2 ^ (axeNumber - 1)
        If _axes_disabled And single_byte Then : Return True : Else : Return False : End If
    End Function
    Public Sub setDisabledValue(ByVal axeNumber As Integer, ByVal value As Byte)
        If axeNumber >= _disabled_values.Count Then : Return : End If
        _disabled_values(axeNumber) = value
    End Sub
    Public ReadOnly Property disabledValues
        Get
            Return _disabled_values
        End Get
    End Property
    Public Function readAxesInfo() As Boolean
        If IsNothing(_myDev) Then
            Return False
        End If
        Try
            Dim data As HidDeviceData
            ' Bound 32 gives a 33-byte report; byte 0 is report ID 0 and byte 1 the read command.
            Dim output_report_buffer(32) As Byte

            If IsNothing(_myDev) Then
                Return False
            End If
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            output_report_buffer(0) = &H0
            output_report_buffer(1) = &HF

            If Not _myDev.Write(output_report_buffer) Then
                Return False
            End If
            ' Waits up to 200 ms for the reply; a timeout or any other non-success status returns
            ' False and leaves the local state unchanged.
            data = _myDev.Read(200)
            If data.Status <> HidDeviceData.ReadStatus.Success Then
                Return False
            End If
            ' Byte 2 of the reply is the mask and bytes 3 to 10 are the eight values, the same
            ' layout that writeAxesInfo sends.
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
    Public Function writeAxesInfo() As Boolean
        Try
            If IsNothing(_myDev) Then
                Return False
            End If
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim buf(32) As Byte
            buf(0) = &H0
            buf(1) = &HE
            ' Bytes 2 to 10 use the layout that readAxesInfo parses, and byte 11 is a fixed &HA1.
            ' No reply is read, so True only means the write was accepted.
            buf(2) = _axes_disabled
            buf(3) = _disabled_values(0)
            buf(4) = _disabled_values(1)
            buf(5) = _disabled_values(2)
            buf(6) = _disabled_values(3)
            buf(7) = _disabled_values(4)
            buf(8) = _disabled_values(5)
            buf(9) = _disabled_values(6)
            buf(10) = _disabled_values(7)
            buf(11) = &HA1
            If Not _myDev.Write(buf) Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Sub Close()
        If IsNothing(_myDev) Then : Return : End If
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub
    Public Function RestoreFactorySettings() As Boolean
        If IsNothing(_myDev) Then
            Return False
        End If
        If Not _myDev.IsOpen Then
            _myDev.OpenDevice()
        End If

        ' Setting all bits enables every axis, and every value, index 8 included, becomes 0. The
        ' local copy is reset even if the write then fails.
        _axes_disabled = &HFF
        For i As Integer = 0 To _disabled_values.Length - 1
            _disabled_values(i) = 0
        Next
        Return writeAxesInfo()
    End Function
End Class
