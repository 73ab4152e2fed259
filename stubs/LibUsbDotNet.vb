' Stand-in, not the real thing: the LibUsbDotNet members that the program calls, over the
' simulated bus of SimulatedBus.vb (boards whose file holds an "image" line).
Imports System.Runtime.InteropServices
Imports SimulatedUsb

Namespace LibUsbDotNet.Main

    Public Enum UsbRequestDirection As Byte
        DirOut = 0
        DirIn = &H80
    End Enum

    Public Enum UsbRequestType As Byte
        TypeVendor = &H40
    End Enum

    Public Enum UsbRecipient As Byte
        RecipDevice = 0
    End Enum

    Public Structure UsbSetupPacket
        Public RequestType As Byte
        Public Request As Byte
        Public Value As Short
        Public Index As Short
        Public Length As Short

        Public Sub New(requestType As Byte, request As Byte, value As Short, index As Short, length As Short)
            Me.RequestType = requestType
            Me.Request = request
            Me.Value = value
            Me.Index = index
            Me.Length = length
        End Sub
    End Structure

    Public Class UsbRegistry
        Friend ReadOnly Board As Board

        Friend Sub New(board As Board)
            Me.Board = board
        End Sub

        Public ReadOnly Property Vid As Integer
            Get
                Return Board.Vid
            End Get
        End Property

        Public ReadOnly Property Pid As Integer
            Get
                Return Board.Pid
            End Get
        End Property

        ''' <summary>
        ''' This always succeeds and hands out a new UsbDevice, while the library's Open returns
        ''' False when the device can't be opened.
        ''' </summary>
        Public Function Open(ByRef usbDevice As UsbDevice) As Boolean
            usbDevice = New UsbDevice(Me)
            Return True
        End Function
    End Class

    Public Class UsbRegDeviceList
        Inherits List(Of UsbRegistry)
    End Class

End Namespace

Namespace LibUsbDotNet.Info

    Public Class UsbDeviceInfo
        Public Property SerialString As String
    End Class

End Namespace

Namespace LibUsbDotNet

    Public Class UsbDevice
        Private ReadOnly _registry As Main.UsbRegistry

        Friend Sub New(registry As Main.UsbRegistry)
            _registry = registry
            IsOpen = True
        End Sub

        Public Shared ReadOnly Property AllDevices As Main.UsbRegDeviceList
            Get
                Dim list As New Main.UsbRegDeviceList
                ' Only simulated boards whose file has an image line are listed, whereas the
                ' library enumerates the USB devices libusb finds.
                list.AddRange(Bus.Boards().Where(Function(b) b.Image IsNot Nothing).Select(Function(b) New Main.UsbRegistry(b)))
                Return list
            End Get
        End Property

        Public ReadOnly Property UsbRegistryInfo As Main.UsbRegistry
            Get
                Return _registry
            End Get
        End Property

        Public ReadOnly Property Info As Info.UsbDeviceInfo
            Get
                Return New Info.UsbDeviceInfo With {.SerialString = _registry.Board.Serial}
            End Get
        End Property

        Public ReadOnly Property IsOpen As Boolean

        Public Function Close() As Boolean
            _IsOpen = False
            Return True
        End Function

        ''' <summary>An IN transfer fills length bytes of the buffer (a Byte() or an IntPtr); an OUT request &amp;H91 sets one image byte.</summary>
        Public Function ControlTransfer(ByRef setupPacket As Main.UsbSetupPacket, buffer As Object, bufferLength As Integer, ByRef lengthTransferred As Integer) As Boolean
            Dim board As Board = _registry.Board
            Dim value As Integer = setupPacket.Value And &HFFFF
            Dim index As Integer = setupPacket.Index And &HFFFF
            board.Log("control", {setupPacket.RequestType, setupPacket.Request, CByte(value >> 8), CByte(value And &HFF), CByte(index >> 8), CByte(index And &HFF)})
            lengthTransferred = 0
            If (setupPacket.RequestType And &H80) <> 0 Then
                Dim answer As Byte()
                If board.Controls.ContainsKey(setupPacket.Request) Then
                    answer = board.Controls(setupPacket.Request)
                Else
                    answer = board.Image.Skip(index).ToArray()
                End If
                Dim count As Integer = Math.Min(bufferLength, answer.Length)
                If TypeOf buffer Is Byte() Then
                    Array.Copy(answer, CType(buffer, Byte()), count)
                ElseIf TypeOf buffer Is IntPtr AndAlso CType(buffer, IntPtr) <> IntPtr.Zero Then
                    Marshal.Copy(answer, 0, CType(buffer, IntPtr), count)
                End If
                lengthTransferred = count
            ElseIf setupPacket.Request = &H91 AndAlso index < board.Image.Length Then
                board.Image(index) = CByte(value And &HFF)
            End If
            ' This always reports success, while the library returns False when a transfer fails.
            Return True
        End Function
    End Class

End Namespace
