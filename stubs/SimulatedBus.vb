' Stand-in, not the real thing: a plain simulated USB bus for the HidLibrary and LibUsbDotNet
' stand-ins. The folder named by the STUB_BOARDS environment variable holds one text file per
' plugged-in board; every write, report write and control transfer is appended as a hex line to
' the board's log (its file name plus ".log"). It knows nothing of any board's protocol.
'
' Board file lines (numbers in hex, bytes separated by spaces, a line starting with "#" is a comment):
'   path \\?\hid#vid_ffff&pid_fff3&mi_02#...   device path
'   vid FFFF / pid FFF3 / version 0100 / serial ABCDEFGH12345678
'   idle 00 01 ...          report that a read returns when no reply waits (33 bytes, id first)
'   reply 0F = 00 0F 01 ... report queued when a write starts with 0F after the report id;
'                           the longest matching prefix wins, several lines queue in order
'   image 01 02 ...         libusb register image (IN control transfers read it from wIndex on,
'                           OUT request 91 sets image(wIndex) to the low byte of wValue)
'   control A0 = 01 02 ...  fixed answer for an IN control transfer with that request
Imports System.IO
Imports System.Threading

Namespace SimulatedUsb

    Public Class Board
        Public ReadOnly File As String
        Public Path As String = ""
        Public Vid As Integer
        Public Pid As Integer
        Public Version As Integer
        Public Serial As String = ""
        Public Idle As Byte() = New Byte(32) {}
        Public ReadOnly Replies As New List(Of KeyValuePair(Of Byte(), Byte()))
        Public Image As Byte() = Nothing
        Public ReadOnly Controls As New Dictionary(Of Integer, Byte())
        Private ReadOnly _pending As New Queue(Of Byte())

        Public Sub New(file As String)
            Me.File = file
            For Each rawLine As String In IO.File.ReadAllLines(file)
                Dim line As String = rawLine.Trim()
                If line.StartsWith("#") Then Continue For
                If line.StartsWith("path ") Then
                    Path = line.Substring(5).Trim()
                    Continue For
                End If
                Dim space As Integer = line.IndexOf(" "c)
                If space < 0 Then Continue For
                Dim name As String = line.Substring(0, space)
                Dim value As String = line.Substring(space + 1).Trim()
                Select Case name
                    Case "vid" : Vid = Convert.ToInt32(value, 16)
                    Case "pid" : Pid = Convert.ToInt32(value, 16)
                    Case "version" : Version = Convert.ToInt32(value, 16)
                    Case "serial" : Serial = value
                    Case "idle" : Idle = Report(ParseBytes(value))
                    Case "image" : Image = ParseBytes(value)
                    Case "reply", "control"
                        Dim parts As String() = value.Split("="c)
                        If name = "reply" Then
                            Replies.Add(New KeyValuePair(Of Byte(), Byte())(ParseBytes(parts(0)), Report(ParseBytes(parts(1)))))
                        Else
                            Controls(Convert.ToInt32(parts(0).Trim(), 16)) = ParseBytes(parts(1))
                        End If
                End Select
            Next
        End Sub

        Private Shared Function ParseBytes(text As String) As Byte()
            Return text.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries).Select(Function(b) Convert.ToByte(b, 16)).ToArray()
        End Function

        Private Shared Function Report(data As Byte()) As Byte()
            Dim raw(32) As Byte
            Array.Copy(data, raw, Math.Min(data.Length, raw.Length))
            Return raw
        End Function

        Public Sub Log(kind As String, data As IEnumerable(Of Byte))
            SyncLock Me
                IO.File.AppendAllText(File & ".log", kind & " " & String.Join(" ", data.Select(Function(b) b.ToString("X2"))) & Environment.NewLine)
            End SyncLock
        End Sub

        ''' <summary>A write of a raw report (report id first): logs it and queues the replies of the longest matching prefix.</summary>
        Public Function Write(raw As Byte()) As Boolean
            Log("write", raw)
            Dim best As Integer = -1
            For Each reply In Replies
                Dim key As Byte() = reply.Key
                If key.Length > best AndAlso key.Length < raw.Length AndAlso key.SequenceEqual(raw.Skip(1).Take(key.Length)) Then best = key.Length
            Next
            If best < 0 Then Return True
            SyncLock _pending
                For Each reply In Replies
                    If reply.Key.Length = best AndAlso reply.Key.SequenceEqual(raw.Skip(1).Take(best)) Then _pending.Enqueue(reply.Value)
                Next
            End SyncLock
            Return True
        End Function

        ''' <summary>The next pending reply, or the idle report after a short pause.</summary>
        Public Function Read() As Byte()
            SyncLock _pending
                If _pending.Count > 0 Then Return CType(_pending.Dequeue().Clone(), Byte())
            End SyncLock
            Thread.Sleep(20)
            Return CType(Idle.Clone(), Byte())
        End Function
    End Class

    Public Module Bus
        Private ReadOnly _boards As New Dictionary(Of String, Board)

        ''' <summary>The boards in the STUB_BOARDS folder, each kept by its device path.</summary>
        Public Function Boards() As List(Of Board)
            Dim folder As String = Environment.GetEnvironmentVariable("STUB_BOARDS")
            Dim found As New List(Of Board)
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return found
            SyncLock _boards
                For Each file As String In Directory.GetFiles(folder).OrderBy(Function(f) f)
                    If file.EndsWith(".log") Then Continue For
                    Dim fresh As Board
                    Try
                        fresh = New Board(file)
                    Catch ex As Exception
                        Continue For
                    End Try
                    If Not _boards.ContainsKey(fresh.Path) OrElse _boards(fresh.Path).File <> file Then _boards(fresh.Path) = fresh
                    found.Add(_boards(fresh.Path))
                Next
            End SyncLock
            Return found
        End Function

        Public Function Find(path As String) As Board
            Return Boards().FirstOrDefault(Function(b) b.Path = path)
        End Function
    End Module

End Namespace
