Imports System.IO
Imports HidLibrary

Public Class Form1
    ''' <summary>
    ''' Vendor ID passed to the first HID enumeration in scanActualDeviceList; the second pass reads
    ''' the vendor from the device path instead.
    ''' </summary>
    Public vid As Integer = &HFFFF

    ''' <summary>
    ''' Product IDs that are recognised. This array is parallel to pids_names, pids_obj, pids_int
    ''' and pids_colors: the index found here selects the name, view type, required interface and
    ''' colour at the same position. All five arrays hold 23 entries, and any edit must keep them
    ''' the same length and order.
    ''' </summary>
    Public pids_accepted As Integer() = {&HFFF3, &HFFF4, &HFFF5, &HFFF6, &HFFA1, &HFFF7, &HFFF8, &HFFA2, &HB001, &HFFA3, &HFE01, &HB002, &HB003, &HBFC2, &HBFC3, &HFE04, &H1001, &HFFB0, &HB004, &HFFA4, &HFFC0, &HFFFA, &HFFA5}
    Public pids_names As String() = {"USB Puzzle", "USB King", "USB Puzzle Joystick Mode", "USB Puzzle Hybrid Mode", "USB Mini Analog", "USB Puzzle+ Joystick Mode", "USB Puzzle+ Hybrid Mode", "USB Mini v3", "ATOM Sim Board", "USB Mini v4", "USB Mini Joy v1.01", "USB Maximum", "USB Maximum v3.5+", "Daytona USB", "Daytona USB v2", "USB PS3", "USB BU0836X", "USB Mini KeyPad v1", "USB Maximum v4.0+", "USB Mini SL", "USB Analog SL", "USB Puzzle Plus SL", "USB Rock It!"}
    Public pids_obj As Type() = {GetType(TelleLor2P), GetType(TelleLor4P), GetType(TelleLor2PKey), GetType(TelleLor2PKey), GetType(USBMiniAnalogView), GetType(TelleLorPlus2PKey), GetType(TelleLorPlus2PKey), GetType(USBMiniKeyv3View), GetType(MidaNexBoardView), GetType(USBMiniKeyv4View), GetType(USBMiniJoyView), GetType(USBMaximumView), GetType(USBMaximumView), GetType(DaytonaUSBView), GetType(DaytonaUSBv2View), GetType(USBPS3View), GetType(USBBU0836XView), GetType(USBMiniKeyv4MatrixView), GetType(USBMaximum4View), GetType(USBMiniKeySLView), GetType(USBChallengerView), GetType(TelleLor2PATSAMView), GetType(USBRockItView)}
    ''' <summary>
    ''' Interface number a device path must carry for its product ID, as returned by
    ''' getDeviceInterface. For example, index 0 accepts only the path whose "&amp;mi_" segment
    ''' reads 02. A 0 entry accepts paths with no "&amp;mi_" segment.
    ''' </summary>
    Public pids_int As Integer() = {2, 4, 2, 2, 1, 2, 2, 1, 1, 3, 1, 4, 4, 2, 2, 1, 1, 3, 4, 0, 0, 0, 0}
    ''' <summary>
    ''' Colour handed to each ListDevice, chosen by the same index as the product ID.
    ''' </summary>
    Public pids_colors As Color() = {Color.FromArgb(255, 254, 245, 230), Color.FromArgb(255, 255, 231, 153), Color.Transparent, Color.LimeGreen, Color.DarkOrange, Color.Transparent, Color.LimeGreen, Color.SlateGray, Color.LightGoldenrodYellow, Color.DimGray, Color.IndianRed, Color.Honeydew, Color.Gold, Color.GreenYellow, Color.LightBlue, Color.DarkSlateGray, Color.DarkRed, Color.Goldenrod, Color.Goldenrod, Color.Gray, Color.GreenYellow, Color.Goldenrod, Color.WhiteSmoke}

    ''' <summary>
    ''' Untyped, so getDevice, stopRefreshingDevice and dispose are resolved by late binding at run
    ''' time.
    ''' </summary>
    Private viewActualObject
    Public Delegate Sub SetDeviceData(ByVal data As Byte())
    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Filled by LoadLenguageStrings and read by string key. A key missing from the loaded language
    ''' throws KeyNotFoundException at the lookup.
    ''' </summary>
    Public lenguageDictionary As New Dictionary(Of String, String)

    ''' <summary>
    ''' Builds a three-line message from the exception text, the caller-supplied module name and the
    ''' name of the method that threw, then shows it in a modal box.
    ''' </summary>
    Public Shared Sub DisplayException(ByVal moduleName As String, _
       ByVal e As Exception)
        ' Create an error message.
        Dim errorMessage As String
        errorMessage = "Exception: " & e.Message & ControlChars.CrLf _
           & "Module: " & moduleName & ControlChars.CrLf _
           & "Method: " & e.TargetSite.Name
        Dim caption As String = "Unexpected Exception"
        MessageBox.Show(errorMessage, caption, MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Polling keeps the device panel in step with plugging and unplugging. Each tick rescans and
    ''' applies only the differences.
    ''' </summary>
    Private Sub TmrDevices_Tick(sender As System.Object, e As System.EventArgs) Handles TmrDevices.Tick
        RefreshPresentDevices()
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Settings must load first because every caption below comes from lenguageDictionary.
        ' Exceptions here are swallowed, so a missing key stops the relabelling at that line and
        ' leaves the later controls with their designer text.
        Try
            LoadSettings()

            Me.Text = String.Format(lenguageDictionary("appTitle"), Me.ProductVersion())
            LblNoDevices.Text = String.Format(lenguageDictionary("noDevicesLabel"))
            LblDeviceList.Text = String.Format(lenguageDictionary("deviceListLabel"))
            ArchivoToolStripMenuItem.Text = String.Format(lenguageDictionary("fileMenuItem"))
            OpcionesToolStripMenuItem.Text = String.Format(lenguageDictionary("optionsMenuItem"))
            PermitirAudioToolStripMenuItem.Text = String.Format(lenguageDictionary("allowAudioMenuItem"))
            SalirToolStripMenuItem.Text = String.Format(lenguageDictionary("exitMenuItem"))
            CheckUpdatesOnStartupToolStripMenuItem.Text = String.Format(lenguageDictionary("checkUpdatesOnStartup"))
        Catch ex As Exception

        End Try

        Try
            ' Update-check failures, such as a non-numeric version part or a download error, land
            ' in this Catch and are reported rather than stopping the load.
            If My.Settings.checkUpdates Then
                checkUpdate()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Check update error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        End Try

        ' The timer starts only after loading, and the direct call fills the panel at once instead
        ' of waiting for the first tick.
        TmrDevices.Enabled = True
        RefreshPresentDevices()
    End Sub

    ''' <summary>
    ''' Diffs the current scan against the list already shown, comparing by device path. It tears
    ''' down views for devices that vanished and builds views for new ones. Any exception, including
    ''' one from a malformed path in the scan, abandons this refresh silently, and the next tick
    ''' tries again.
    ''' </summary>
    Private Sub RefreshPresentDevices()
        Dim actualDeviceList As System.ComponentModel.BindingList(Of ListDevice), newlyConnected As System.ComponentModel.BindingList(Of ListDevice), newlyDisconnected As System.ComponentModel.BindingList(Of ListDevice)
        Try
            ' Static, so it is created once and persists across ticks. It is the only record of
            ' which devices currently have views.
            Static showedDevicesList As New System.ComponentModel.BindingList(Of ListDevice)
            actualDeviceList = scanActualDeviceList()
            newlyDisconnected = DevicesDisconnected(showedDevicesList, actualDeviceList)
            newlyConnected = DevicesConnected(showedDevicesList, actualDeviceList)

            ' Removal runs before addition. Both lists come from the same snapshot, so a path is
            ' never in both.
            disconnectDevices(showedDevicesList, newlyDisconnected)
            connectDevices(showedDevicesList, newlyConnected)

            'Detected new devices or disconnected
            If ((newlyDisconnected.Count Or newlyConnected.Count) And Not IsNothing(viewActualObject)) Then
                If (Not IsNothing(viewActualObject.getDevice)) Then
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list of supported devices present now, in two passes. The first uses HidLibrary's
    ''' vendor and product filter. The second walks every HID device and parses the IDs out of the
    ''' path text. Each hit is kept only if its interface number matches pids_int for that product.
    ''' </summary>
    Private Function scanActualDeviceList() As System.ComponentModel.BindingList(Of ListDevice)
        Static alreadyDetectedAtLeastOneDevice As Boolean
        Dim deviceList As New System.ComponentModel.BindingList(Of ListDevice)
        Dim allDevices As HidDevice() = HidDevices.Enumerate(vid, pids_accepted).ToArray
        For Each device As HidDevice In allDevices
            Dim pos As Integer = Array.IndexOf(pids_accepted, device.Attributes.ProductId)
            If (getDeviceInterface(device.DevicePath) <> pids_int(pos)) Then
                Continue For
            End If
            deviceList.Add(New ListDevice(device.DevicePath, pids_obj(pos), pids_names(pos), pids_colors(pos)))
        Next

        ' Second pass. A device found by both passes is added twice here, and DevicesConnected
        ' then compares each copy by path.
        Dim allDevicesUSB As HidDevice() = HidDevices.Enumerate(0).ToArray
        For Each device As HidDevice In allDevicesUSB
            ' The match is case-sensitive, so only paths with this lowercase prefix are parsed.
            If (device.DevicePath.IndexOf("\\?\hid#vid_") < 0) Then Continue For
            ' Mid is 1-based while IndexOf is 0-based. In "\\?\hid#vid_1234&pid_5678…", the prefix
            ' starts at index 0 and is 12 characters long, so position 13 is the first vendor
            ' digit. Skipping four digits and "&pid_" puts the product digits at position 22.
            ' Non-hex text makes Convert.ToInt32 throw.
            Dim deviceVid As Integer = Convert.ToInt32(Mid(device.DevicePath, device.DevicePath.IndexOf("\\?\hid#vid_") + 13, 4), 16)
            Dim devicePid As Integer = Convert.ToInt32(Mid(device.DevicePath, device.DevicePath.IndexOf("\\?\hid#vid_") + 22, 4), 16)
            Dim pos As Integer = Array.IndexOf(pids_accepted, devicePid)
            ' Product IDs that are not in the table are ignored.
            If pos < 0 Then Continue For
            If (getDeviceInterface(device.DevicePath) <> pids_int(pos)) Then
                Continue For
            End If
            deviceList.Add(New ListDevice(device.DevicePath, pids_obj(pos), pids_names(pos), pids_colors(pos)))
        Next
        ' The flag is set after the first scan, and both branches return the same list.
        If (alreadyDetectedAtLeastOneDevice = True) Then
            Return deviceList

        End If
        alreadyDetectedAtLeastOneDevice = True
        Return deviceList
    End Function

    ''' <summary>
    ''' True only when the two interface numbers are equal.
    ''' </summary>
    Private Function deviceInterfaceMatches(desiredInterface As Integer, actualInterface As Integer) As Boolean
        If (desiredInterface = actualInterface) Then Return True
        Return False

    End Function
    ''' <summary>
    ''' Reads the two characters after "&amp;mi_". For "…&amp;mi_02#…", IndexOf gives the 0-based
    ''' start k, and Mid at k+5 (1-based) returns "02", which converts implicitly to 2. A path with
    ''' no segment gives 0. A failed conversion gives -1, which matches no pids_int entry, so that
    ''' device is skipped.
    ''' </summary>
    Private Function getDeviceInterface(path As String) As Integer
        Try
            Dim strInterface As String

            If path.IndexOf("&mi_") = -1 Then Return 0
            strInterface = Mid(path, path.IndexOf("&mi_") + 5, 2)
            Return strInterface
        Catch ex As Exception
            Return -1 'uknown ¿?
        End Try
    End Function
    ''' <summary>
    ''' Returns the already-shown entries whose path is absent from the new scan. It returns the
    ''' original objects, so destroyView later reaches the instance that built the view.
    ''' </summary>
    Private Function DevicesDisconnected(deviceShowlist As System.ComponentModel.BindingList(Of ListDevice), actualDeviceList As System.ComponentModel.BindingList(Of ListDevice)) As System.ComponentModel.BindingList(Of ListDevice)
        Dim detected As Boolean
        Dim notConnected As New System.ComponentModel.BindingList(Of ListDevice)
        For Each dev In deviceShowlist
            detected = False
            For Each actualDev In actualDeviceList
                If (dev.devicePath = actualDev.devicePath) Then detected = True
            Next
            If (detected = False) Then notConnected.Add(dev)
        Next
        Return notConnected
    End Function
    ''' <summary>
    ''' Returns scanned entries whose path is not yet shown. These fresh ListDevice objects become
    ''' the shown instances.
    ''' </summary>
    Private Function DevicesConnected(deviceShowlist As System.ComponentModel.BindingList(Of ListDevice), actualDeviceList As System.ComponentModel.BindingList(Of ListDevice)) As System.ComponentModel.BindingList(Of ListDevice)
        Dim newConnected As New System.ComponentModel.BindingList(Of ListDevice)
        Dim detected As Boolean
        For Each actualDev In actualDeviceList
            detected = True
            For Each dev In deviceShowlist
                If (dev.devicePath = actualDev.devicePath) Then detected = False
            Next
            If (detected = True) Then newConnected.Add(actualDev)
        Next
        Return newConnected
    End Function
    Private Sub disconnectDevices(ByRef showdevicelist As System.ComponentModel.BindingList(Of ListDevice), ByRef disconnnectedList As System.ComponentModel.BindingList(Of ListDevice))
        ' Iterates the disconnected list, not the one being modified, so Remove does not break the
        ' enumeration. Each view is destroyed before its entry leaves the shown list.
        For Each dev In disconnnectedList
            dev.destroyView()
            showdevicelist.Remove(dev)
        Next
    End Sub
    Private Sub connectDevices(ByRef showdevicelist As System.ComponentModel.BindingList(Of ListDevice), ByRef connectedList As System.ComponentModel.BindingList(Of ListDevice))
        For Each dev In connectedList
            showdevicelist.Add(dev)
            ' The view model is assigned before createView places the device's view into
            ' PanelDevices.
            dev.viewmodel(viewActualObject)
            dev.createView(PanelDevices)
        Next

    End Sub

    ''' <summary>
    ''' Stops the current view's refreshing before dropping the reference.
    ''' </summary>
    Private Sub removeCurrentDevice()
        If (Not IsNothing(viewActualObject)) Then
            viewActualObject.stopRefreshingDevice()
            viewActualObject = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Disposes the current view, then the form. End terminates the process immediately, without
    ''' further form events.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        If Not IsNothing(viewActualObject) Then
            viewActualObject.dispose()
            viewActualObject = Nothing
        End If
        Me.Dispose()

        End
    End Sub

    Private Sub PermitirAudioToolStripMenuItem_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles PermitirAudioToolStripMenuItem.CheckedChanged
        ' Saved on every change, so the choice survives a restart or a crash.
        My.Settings.CanPlayAudio = PermitirAudioToolStripMenuItem.Checked
        My.Settings.Save()
    End Sub

    Private Sub LoadSettings()
        ' Reload discards unsaved in-memory values. The language must load before the menu check
        ' states are restored.
        My.Settings.Reload()
        LoadLenguageInfo()
        PermitirAudioToolStripMenuItem.Checked = My.Settings.CanPlayAudio
        CheckUpdatesOnStartupToolStripMenuItem.Checked = My.Settings.checkUpdates
    End Sub

    Private Sub LoadLenguageInfo()
        ' "unknown" marks that no language was ever chosen. Detection runs once, saves its result,
        ' and is skipped on later starts.
        If (My.Settings.Lenguage = "unknown") Then

            If System.Globalization.CultureInfo.CurrentCulture.ToString().StartsWith("pt-BR") Then
                My.Settings.Lenguage = "pt-BR"
                My.Settings.Save()
                MsgBox("Portuguese-Brazil lenguage detected. I will use this lenguage by default. You can change it in program options if im wrong", MsgBoxStyle.Information, "Lenguage detection")
                PortugueseToolStripMenuItem.Checked = True
            ElseIf System.Globalization.CultureInfo.CurrentCulture.ToString().StartsWith("es") Then
                My.Settings.Lenguage = "es"
                My.Settings.Save()
                MsgBox("Spanish lenguage detected. I will use this lenguage by default. You can change it in program options if im wrong", MsgBoxStyle.Information, "Lenguage detection")
                SpanishToolStripMenuItem.Checked = True
            Else
                My.Settings.Lenguage = "en-US"
                My.Settings.Save()
                MsgBox("English lenguage detected. I will use this lenguage by default. You can change it in program options if im wrong", MsgBoxStyle.Information, "Lenguage detection")
                EnglishToolStripMenuItem.Checked = True
            End If
        Else
            If My.Settings.Lenguage.StartsWith("pt-BR") Then
                PortugueseToolStripMenuItem.Checked = True
            ElseIf My.Settings.Lenguage.StartsWith("es") Then
                SpanishToolStripMenuItem.Checked = True
            Else
                EnglishToolStripMenuItem.Checked = True
            End If
        End If
        LoadLenguageStrings(My.Settings.Lenguage)
    End Sub

    ''' <summary>
    ''' Clearing first keeps strings from a previously loaded language out of the dictionary. The
    ''' XML file is read from the Config folder beside the executable.
    ''' </summary>
    Private Sub LoadLenguageStrings(aLenguageCulture As String)
        Dim loader As New XMLLenguageLoader
        Dim path As String = Application.StartupPath + "\Config\lenguages.xml"
        lenguageDictionary.Clear()
        loader.GetLenguage(path, aLenguageCulture, lenguageDictionary)
    End Sub

#Region "Help Menu"
    Private Sub EnglishToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EnglishToolStripMenuItem.Click
        ' The check state has already changed when Click runs. Checking an item saves the language
        ' and restarts, because captions are applied only in Form1_Load. Unchecking the only
        ' checked item re-checks it, so one language always stays selected.
        If (EnglishToolStripMenuItem.Checked = True) Then
            SpanishToolStripMenuItem.Checked = False
            PortugueseToolStripMenuItem.Checked = False
            My.Settings.Lenguage = "en-US"
            My.Settings.Save()
            Application.Restart()
        ElseIf ((SpanishToolStripMenuItem.Checked = False) And (PortugueseToolStripMenuItem.Checked = False)) Then
            EnglishToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub SpanishToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SpanishToolStripMenuItem.Click
        ' Same rule as the English handler, with "es" as the saved culture.
        If (SpanishToolStripMenuItem.Checked = True) Then
            EnglishToolStripMenuItem.Checked = False
            PortugueseToolStripMenuItem.Checked = False
            My.Settings.Lenguage = "es"
            My.Settings.Save()
            Application.Restart()
        ElseIf ((EnglishToolStripMenuItem.Checked = False) And (PortugueseToolStripMenuItem.Checked = False)) Then
            SpanishToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub PortugueseToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PortugueseToolStripMenuItem.Click
        ' Same rule as the English handler, with "pt-BR" as the saved culture.
        If (PortugueseToolStripMenuItem.Checked = True) Then
            SpanishToolStripMenuItem.Checked = False
            EnglishToolStripMenuItem.Checked = False
            My.Settings.Lenguage = "pt-BR"
            My.Settings.Save()
            Application.Restart()
        ElseIf ((SpanishToolStripMenuItem.Checked = False) And (EnglishToolStripMenuItem.Checked = False)) Then
            PortugueseToolStripMenuItem.Checked = True
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Compares remote and local dotted versions numerically, part by part, up to the shorter
    ''' length. For remote "1.4.0" against local "1.3.9", part 0 ties and part 1 has 4 &gt; 3, so
    ''' the user is prompted. For "1.2.9" against "1.3.0", part 1 has 2 &lt; 3 and the loop stops.
    ''' Parts beyond the common length are ignored.
    ''' </summary>
    Private Sub checkUpdate()

        Dim remoteVersionParts() As String, localVersionParts() As String
        Dim palabra As String = URLFileGet.getString("http://www.vendor.example/products/soft/usbpctrev")
        remoteVersionParts = palabra.Split(".")
        localVersionParts = Application.ProductVersion.Split(".")
        For i = 0 To Math.Min(localVersionParts.Length, remoteVersionParts.Length) - 1
            If Convert.ToInt32(remoteVersionParts(i)) > Convert.ToInt32(localVersionParts(i)) Then
                Dim entireMessage As String = String.Format(lenguageDictionary("newVersionFound")) + " (" + String.Join(".", remoteVersionParts) + "). " + String.Format(lenguageDictionary("wantToUpdate"))
                If (MsgBox(entireMessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    ' The form hides while the download runs. DoEvents keeps messages pumping
                    ' until the progress form closes.
                    Me.Hide()
                    FormProgress.getFile("http://vendor.example/products/soft/USB%20Puzzle%20Configuration%20Tool.zip", Path.GetTempPath + "USB Puzzle Configuration Tool.zip", "", "")
                    Do Until Not FormProgress.Visible
                        Application.DoEvents()
                    Loop

                    ' Any earlier extraction folder is deleted so that old files do not mix with
                    ' the new archive's contents.
                    If My.Computer.FileSystem.DirectoryExists(Path.GetTempPath + "USB Puzzle Configuration Tool") Then
                        My.Computer.FileSystem.DeleteDirectory(Path.GetTempPath & "USB Puzzle Configuration Tool", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If

                    URLFileGet.vbUnZip(Path.GetTempPath + "USB Puzzle Configuration Tool.zip", Path.GetTempPath + "USB Puzzle Configuration Tool\")

                    ' The installer starts with the /passive argument, and End ends this process
                    ' right after it starts.
                    Process.Start(Path.GetTempPath + "USB Puzzle Configuration Tool\Setup1.msi", "/passive")
                    End
                End If
                ' Leaves the loop once a newer part is found, whether or not the user accepted, so
                ' lower-order parts are not compared.
                Exit For
            End If
            If Convert.ToInt32(remoteVersionParts(i)) < Convert.ToInt32(localVersionParts(i)) Then Exit For
        Next
        ' Shows the form again. This is harmless when it was never hidden.
        Me.Show()
    End Sub


    Private Sub CheckUpdatesOnStartupToolStripMenuItem_CheckStateChanged(sender As Object, e As System.EventArgs) Handles CheckUpdatesOnStartupToolStripMenuItem.CheckStateChanged
        ' Saved immediately, and read by Form1_Load on the next start.
        My.Settings.checkUpdates = CheckUpdatesOnStartupToolStripMenuItem.Checked
        My.Settings.Save()
    End Sub
End Class
