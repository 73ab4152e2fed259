' Stand-in, not the real thing: the HidLibrary members that the program calls, over the simulated
' bus of SimulatedBus.vb. Raw reports are 33 bytes, report id first.
Imports System.Threading
Imports SimulatedUsb

Namespace HidLibrary

    Public Class HidDevices
        Public Shared Function Enumerate(vendorId As Integer, ParamArray productIds As Integer()) As IEnumerable(Of HidDevice)
            Return Bus.Boards().Where(Function(b) b.Vid = vendorId AndAlso (productIds.Length = 0 OrElse productIds.Contains(b.Pid))).Select(Function(b) New HidDevice(b)).ToList()
        End Function

        Public Shared Function GetDevice(devicePath As String) As HidDevice
            Dim board As Board = Bus.Find(devicePath)
            If board Is Nothing Then Return Nothing
            Return New HidDevice(board)
        End Function
    End Class

    Public Class HidDeviceAttributes
        Public Property VendorId As Integer
        Public Property ProductId As Integer
        Public Property Version As Integer
    End Class

    Public Class HidDeviceData
        Public Enum ReadStatus
            Success = 0
        End Enum

        Public Property Data As Byte()
        Public Property Status As ReadStatus
    End Class

    Public Class HidReport
        Public Property ReportId As Byte
        Public Property Data As Byte()
        Public Property ReadStatus As HidDeviceData.ReadStatus

        Public Sub New(reportSize As Integer)
            Data = New Byte(reportSize - 1) {}
        End Sub
    End Class

    Public Delegate Sub ReadReportCallback(report As HidReport)

    Public Class HidDevice
        Implements IDisposable

        Private ReadOnly _board As Board

        Public Sub New(board As Board)
            _board = board
            Attributes = New HidDeviceAttributes With {.VendorId = board.Vid, .ProductId = board.Pid, .Version = board.Version}
        End Sub

        Public ReadOnly Property Attributes As HidDeviceAttributes
        Public ReadOnly Property IsOpen As Boolean

        Public ReadOnly Property DevicePath As String
            Get
                Return _board.Path
            End Get
        End Property

        Public ReadOnly Property ReadHandle As IntPtr
            Get
                Return IntPtr.Zero
            End Get
        End Property

        Public Sub OpenDevice()
            _IsOpen = True
        End Sub

        Public Sub CloseDevice()
            _IsOpen = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseDevice()
        End Sub

        Public Function Write(data As Byte()) As Boolean
            Return _board.Write(data)
        End Function

        Public Function WriteReport(report As HidReport) As Boolean
            Dim raw(report.Data.Length) As Byte
            raw(0) = report.ReportId
            Array.Copy(report.Data, 0, raw, 1, report.Data.Length)
            Return _board.Write(raw)
        End Function

        Public Function Read(Optional timeout As Integer = 0) As HidDeviceData
            Return New HidDeviceData With {.Data = _board.Read(), .Status = HidDeviceData.ReadStatus.Success}
        End Function

        Public Function ReadReport(Optional timeout As Integer = 0) As HidReport
            Dim raw As Byte() = _board.Read()
            Dim report As New HidReport(raw.Length - 1) With {.ReportId = raw(0), .ReadStatus = HidDeviceData.ReadStatus.Success}
            Array.Copy(raw, 1, report.Data, 0, report.Data.Length)
            Return report
        End Function

        ''' <summary>Reads one report on another thread and hands it to the callback, unless the device was closed meanwhile.</summary>
        Public Sub ReadReport(callback As ReadReportCallback)
            Dim reader As New Thread(Sub()
                                         Dim report As HidReport = ReadReport()
                                         If Not IsOpen Then Return
                                         ' The device can close while the report is being handed over (its screen stopped and
                                         ' disposed meanwhile); the program's handler then fails here, and that ends on this
                                         ' read thread, as a closed handle's pending read would, instead of ending the process.
                                         Try
                                             callback(report)
                                         Catch ex As Exception When Not IsOpen
                                         End Try
                                     End Sub)
            reader.IsBackground = True
            reader.Start()
        End Sub

        ''' <summary>The board's serial as UTF-16 bytes, as the device's serial string descriptor.</summary>
        Public Function ReadSerialNumber(ByRef data As Byte()) As Boolean
            Dim serial As Byte() = Text.Encoding.Unicode.GetBytes(_board.Serial)
            Array.Clear(data, 0, data.Length)
            Array.Copy(serial, data, Math.Min(serial.Length, data.Length))
            Return True
        End Function
    End Class

End Namespace
