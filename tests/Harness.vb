<Assembly: CleanUpAfterEachTest>

''' <summary>
''' Test helpers: board files in a folder of their own (the stand-in bus reads STUB_BOARDS), and
''' screens opened as ListDevice opens them, on a shown form, with the message loop pumped.
''' </summary>
Public Module Harness
    Private _host As Form

    ''' <summary>Writes a board file with the given lines into a new STUB_BOARDS folder; returns the file.</summary>
    Public Function WriteBoard(ParamArray lines As String()) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "boards-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("STUB_BOARDS", folder)
        Dim file As String = Path.Combine(folder, "board")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>Copies a sample board of stubs/boards into the folder; returns the copy.</summary>
    Public Function CopyBoard(folder As String, name As String) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "stubs", "boards", name), file)
        Return file
    End Function

    ''' <summary>
    ''' Starts TelleLor.exe as its users do, with its settings under home and a TMPDIR (the one-instance
    ''' lock) of its own, and the given environment names and values.
    ''' </summary>
    Public Function StartProgram(home As String, ParamArray namesAndValues As String()) As Process
        Dim tmp As String = Path.Combine(home, "tmp-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(tmp)
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TelleLor.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("TMPDIR") = tmp
        For i As Integer = 0 To namesAndValues.Length - 1 Step 2
            start.EnvironmentVariables(namesAndValues(i)) = namesAndValues(i + 1)
        Next
        Return Process.Start(start)
    End Function

    ''' <summary>Whether a program started with this home has saved a setting with this value.</summary>
    Public Function SavedSetting(home As String, value As String) As Boolean
        Return Directory.Exists(home) AndAlso Directory.GetFiles(home, "user.config", SearchOption.AllDirectories).Any(Function(f) File.ReadAllText(f).Contains("<value>" & value & "</value>"))
    End Function

    ''' <summary>The board's log lines, without their kind.</summary>
    Public Function LogOf(boardFile As String) As List(Of String)
        If Not IO.File.Exists(boardFile & ".log") Then Return New List(Of String)
        ' Shared for writing: the board's stand-in appends on a read thread, and Mono refuses its write while a read-only share is open.
        Using reader As New StreamReader(New FileStream(boardFile & ".log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Substring(l.IndexOf(" "c) + 1)).ToList()
        End Using
    End Function

    Public Sub ClearLog(boardFile As String)
        IO.File.Delete(boardFile & ".log")
    End Sub

    ''' <summary>Creates the screen as ListDevice.loadNewDeviceView does, on a shown form, with English texts.</summary>
    Public Function OpenView(viewType As Type, devicePath As String) As Object
        If MainForm.lenguageDictionary.Count = 0 Then
            Dim loader As New XMLLenguageLoader
            loader.GetLenguage(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "lenguages.xml"), "en-US", MainForm.lenguageDictionary)
        End If
        If _host Is Nothing OrElse _host.IsDisposed Then
            _host = New Form With {.Width = 900, .Height = 700}
            _host.Show()
        End If
        Dim view As Object = Activator.CreateInstance(viewType)
        view.Location = New Point(110, 6)
        view.Parent = _host
        view.BringToFront()
        view.Show()
        view.initialize(HidDevices.GetDevice(devicePath))
        view.startRefreshingDevice(New MediaOptions(Nothing, False, True, True, True))
        Pump(50)
        Return view
    End Function

    ''' <summary>The program's default Form1 (My.Forms.Form1), which the screens read their texts from.</summary>
    Public Function MainForm() As Form1
        Dim myProject As Type = GetType(Form1).Assembly.GetType("TelleLor.My.MyProject")
        Dim forms As Object = myProject.GetProperty("Forms", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty("Form1").GetValue(forms), Form1)
    End Function

    ''' <summary>Runs the message loop until the condition holds or the seconds pass.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 5) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < limit
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Sub Pump(milliseconds As Integer)
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Answers the message boxes that open from now on by clicking their button with this text
    ''' (Mono's message box is a form of its own); Nothing stops answering.
    ''' </summary>
    Public Sub AnswerBoxes(buttonText As String)
        Static answerer As Timer
        If answerer Is Nothing Then
            answerer = New Timer With {.Interval = 50}
            AddHandler answerer.Tick, Sub()
                                          For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                              If Not box.GetType().Name.Contains("MessageBox") Then Continue For
                                              For Each button As Button In box.Controls.OfType(Of Button)()
                                                  If button.Text.Replace("&", "") = CStr(answerer.Tag) Then button.PerformClick()
                                              Next
                                          Next
                                      End Sub
        End If
        answerer.Tag = buttonText
        answerer.Enabled = buttonText IsNot Nothing
    End Sub

    ''' <summary>A control of the view by name, searched through its children.</summary>
    Public Function Find(Of T As Control)(root As Control, name As String) As T
        Return CType(root.Controls.Find(name, True).First(), T)
    End Function
End Module

''' <summary>
''' Around every test: afterwards stops and disposes the screens and windows that it showed (with them
''' the main window's device timer and the screens' read loops) and puts back STUB_BOARDS and the web
''' proxy, so that no later test sees any of them.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class CleanUpAfterEachTest
    Inherits Sdk.BeforeAfterTestAttribute

    Private _boards As String
    Private _proxy As Net.IWebProxy

    Public Overrides Sub Before(methodUnderTest As Reflection.MethodInfo)
        _boards = Environment.GetEnvironmentVariable("STUB_BOARDS")
        _proxy = Net.WebRequest.DefaultWebProxy
    End Sub

    Public Overrides Sub After(methodUnderTest As Reflection.MethodInfo)
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
            For Each screen As Object In window.Controls.Cast(Of Control)().Where(Function(c) c.GetType().GetMethod("stopRefreshingDevice") IsNot Nothing).ToList()
                Try
                    screen.stopRefreshingDevice()
                Catch ex As Exception
                End Try
            Next
            window.Dispose()
        Next
        Environment.SetEnvironmentVariable("STUB_BOARDS", _boards)
        Net.WebRequest.DefaultWebProxy = _proxy
    End Sub
End Class
