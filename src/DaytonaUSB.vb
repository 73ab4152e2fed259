''' <summary>
''' Reads and writes a shift-mode setting on a HID device. Each exchange sends a 33-byte output
''' report: byte 0 is report ID 0, byte 1 is the command, and byte 32 is the command XOR 255 as a
''' check byte. readConfig sends the get command, reads one reply report and stores its Data(1) in
''' _mode. writeConfig sends the set command with _mode in byte 2. Both open the device on demand
''' and return False on a missing device, a failed write, a failed read or any exception. Close only
''' closes a device that is open.
''' </summary>
Public Class DaytonaUSB
    Protected Friend _myDev As HidLibrary.HidDevice
    Protected Friend _mode As DaytonaUSBShiftModes
    Public Sub New()
        _myDev = Nothing
    End Sub

    Public Sub New(ByRef aHidDevice As HidLibrary.HidDevice)
        _myDev = aHidDevice
    End Sub

    Public Function readConfig() As Boolean
        If IsNothing(_myDev) Then
            Return False
        End If
        Dim aReportHid As HidLibrary.HidReport
        Dim aRepCarray(32) As Byte
        Try
            If Not _myDev.IsOpen Then _myDev.OpenDevice()
            'form report and fill initial bytes
            aRepCarray(0) = 0 'Report ID
            aRepCarray(1) = DaytonaUSBCMDs.CMD_GET_CFG_DAYTONA_SHIFT 'Command
            aRepCarray(32) = aRepCarray(1) Xor 255
            If _myDev.Write(aRepCarray) = False Then
                Return False
            End If

            'read report
            aReportHid = _myDev.ReadReport()
            If aReportHid.ReadStatus <> HidLibrary.HidDeviceData.ReadStatus.Success Then
                Return False
            End If
            _mode = aReportHid.Data(1)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function writeConfig() As Boolean
        Try
            If IsNothing(_myDev) Then
                Return False
            End If
            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            Dim aRepCarray(32) As Byte
            aRepCarray(0) = 0 ' Report id
            aRepCarray(1) = DaytonaUSBCMDs.CMD_SET_CFG_DAYTONA_SHIFT ' Command
            aRepCarray(2) = _mode
            aRepCarray(32) = aRepCarray(1) Xor 255
            If _myDev.Write(aRepCarray) = False Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Sub Close()
        If IsNothing(_myDev) Then
            Exit Sub
        End If
        If _myDev.IsOpen Then
            _myDev.CloseDevice()
        End If
    End Sub
End Class
