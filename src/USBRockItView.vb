' A user control that edits a key-mapping block of 57 bytes on a USB board. The board is reached
' two ways: HidLibrary gives its revision and serial number, and LibUsb carries the vendor control
' transfers that read and write the block. initialize must run first and wraps the HidDevice.
' startRefreshingDevice then finds the LibUsb device with the same VID, PID and serial, reads the
' block into config, and showDeviceCurrentKeys unpacks it into _keyValues and the controls. The
' check box and combo handlers change only _keyValues; Button1 packs them back into config and
' writes it, and Button2 writes the defaults for the revision and reads them back.
Imports System.Runtime.InteropServices
Imports HidLibrary
Imports LibUsbDotNet
Imports LibUsbDotNet.Main

Public Class USBRockItView

    ''' <summary>
    ''' The LibUsb device of this view's own board. getDeviceWrapped sets it and all config
    ''' transfers go through it.
    ''' </summary>
    Public MyUsbDevice As UsbDevice
    ''' <summary>
    ''' Wraps the HidDevice in its own _myDev field. getDeviceWrapped also stores the LibUsb device
    ''' in its _myDevWrapped field, and the save, reset and stop paths check that field.
    ''' </summary>
    Protected Friend _myDev As USBRockIt
    ''' <summary>
    ''' keyValue4 entries built by getKeyCodes, in the same order as the items in ComboKeys, so a
    ''' ComboKeys index can be used directly as an index into this list.
    ''' </summary>
    Private keyCodes As New ArrayList
    ''' <summary>
    ''' Holds 30 slots, but showDeviceCurrentKeys and Button1 move only slots 0 to 12 to and from
    ''' config.
    ''' </summary>
    Protected Friend _keyValues(29) As keyValue4 'imitation o c structure
    ''' <summary>
    ''' Mirrors config(0).
    ''' </summary>
    Protected Friend debauncingValue As Integer = 0
    ''' <summary>
    ''' Slot number of the input that acts as the shift key, mirrored in config(1); &amp;HFF means
    ''' no input has that role.
    ''' </summary>
    Protected Friend shiftKey As Byte = &HFF
    ''' <summary>
    ''' Mirror config(2) to config(4), in that order.
    ''' </summary>
    Protected Friend wakeUpKeys(2) As Byte
    Dim _firstDeviceData As Boolean
    Dim _artWorkOptions As MediaOptions
    Dim lastDeviceData(31) As Byte
    Dim restoreData(31) As Byte
    ''' <summary>
    ''' Layout: byte 0 debounce, byte 1 shift key, bytes 2-4 wake-up keys, bytes 5-30 a
    ''' (modifierMode, keyCode) pair per slot 0-12, bytes 31-56 a (modifierShiftMode, shiftKeyCode)
    ''' pair per slot. Its length sets both the read size and the number of single-byte writes.
    ''' </summary>
    Dim config(56) As Byte

    Public Delegate Sub SetViewDeviceData(ByVal data() As Byte)
    Private Sub MiniKeyView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Each slot needs its own object before any handler or showDeviceCurrentKeys writes a
            ' field of it.
            For i As Integer = 0 To _keyValues.Count - 1
                _keyValues(i) = New keyValue4()
            Next

            ' Fills keyCodes before populateComboBox copies it, which keeps the two in the same
            ' order.
            getKeyCodes()
            populateComboBox(ComboKeys)
            LblSelectButton.Text = Form1.lenguageDictionary("lblSelectButton")
            Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
            Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
            Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing until initialize has created _myDev.
    ''' </summary>
    Private Sub LoadDeviceProperties()
        If IsNothing(_myDev) Then
            Exit Sub
        End If

        ' Revision &H100 has three selectable inputs and &H101 has four; getInputNumber maps their
        ' list positions to slots. Any other revision adds no items.
        If _myDev._myDev.Attributes.Version = &H100 Then
            ComboInputs.Items.AddRange(New Object() {"I1", "AUX1", "AUX2"})
        ElseIf _myDev._myDev.Attributes.Version = &H101 Then
            ComboInputs.Items.AddRange(New Object() {"I1", "I2", "AUX1", "AUX2"})
        End If
        ' Shows the revision as four upper-case hex digits, for example &H101 becomes "Rev. 0101".
        LblRev.Text = "Rev. " & _myDev._myDev.Attributes.Version.ToString("X4").ToUpper
        ComboInputs.SelectedIndex = 0 'set first input selected
    End Sub

    Sub initialize(ByRef objectWatched As HidDevice)

        ' A device that is already open is closed here; startRefreshingDevice opens it again when
        ' reading starts.
        If Not IsNothing(objectWatched) AndAlso objectWatched.IsOpen Then
            objectWatched.CloseDevice()
        End If

        _myDev = New USBRockIt(objectWatched) ' wrapper to control HID device

        LoadDeviceProperties()

        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Reads into a new buffer and replaces config only when the transfer reports success, so a
    ''' failed read leaves the previous block and the on-screen values unchanged.
    ''' </summary>
    Sub ReadConfigurationData()
        Dim data(config.Count - 1) As Byte
        Dim state As Boolean
        Dim actual_transfer As Integer

        ' &HC0 is a vendor request from device to host; request &H90 asks for config.Count bytes,
        ' that is 57.
        Dim setupPacket As UsbSetupPacket = New UsbSetupPacket(&HC0, &H90, 0, 0, 0)
        state = MyUsbDevice.ControlTransfer(setupPacket, data, data.Count, actual_transfer)

        If state = False Then
            MsgBox("Error reading device information")
            Exit Sub
        Else
            config = data
        End If
    End Sub

    ''' <summary>
    ''' Sends config one byte per request, then sends a separate request that ends the write.
    ''' Returns False at the first failing transfer, and the bytes sent before it have already
    ''' reached the device.
    ''' </summary>
    Function WriteConfigurationData() As Boolean
        Dim state As Boolean
        Dim actual_transfer As Integer

        For i As Int16 = 0 To config.Count - 1
            ' The byte goes in the value field and its position in the index field, with no data
            ' stage; for example config(24) = 44 is sent as request &H91 with value 44 and index
            ' 24.
            Dim setupPacket = New UsbSetupPacket(&H40, &H91, config(i), i, 0)
            state = MyUsbDevice.ControlTransfer(setupPacket, IntPtr.Zero, 0, actual_transfer)
            If state = False Then
                WriteConfigurationData = False
                Exit Function
            End If
        Next

        ' Request &H92 carries no data and is sent only after all 57 bytes have been accepted.
        Dim setupPacket1 = New UsbSetupPacket(&H40, &H92, 0, 0, 0)
        state = MyUsbDevice.ControlTransfer(setupPacket1, IntPtr.Zero, 0, actual_transfer)
        If state = False Then
            WriteConfigurationData = False
            Exit Function
        End If
        WriteConfigurationData = True
    End Function

    ''' <summary>
    ''' Links the HID board to its LibUsb device by serial number, because VID and PID alone cannot
    ''' tell two identical boards apart.
    ''' </summary>
    Sub getDeviceWrapped()

        Dim allDevices As UsbRegDeviceList = UsbDevice.AllDevices

        Const READREPORTLENGHT As Int32 = &H40
        Dim RecvData(READREPORTLENGHT - 1) As Byte
        Dim deviceSerial As String


        Dim devicepath As String = ""
        Dim deviceWrapped As UsbDevice = Nothing
        Dim devicePathWrapped As String = ""

        ' ReadSerialNumber replaces RecvData with its own 33-byte buffer, and the conversion below
        ' reads the first 32 bytes of it.
        ReadSerialNumber(RecvData)

        ' The 32 bytes are read as UTF-16, giving 16 characters, which are then turned into ASCII
        ' for comparison with the LibUsb serial string.
        deviceSerial = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.ASCII, RecvData, 0, 32))

        For Each registry As UsbRegistry In allDevices
            ' Every device that opens but does not match is closed again. The matching device
            ' stays open and is shared through both MyUsbDevice and _myDev._myDevWrapped.
            If registry.Open(deviceWrapped) Then
                If deviceWrapped.UsbRegistryInfo.Vid = _myDev._myDev.Attributes.VendorId And deviceWrapped.UsbRegistryInfo.Pid = _myDev._myDev.Attributes.ProductId And
                    (String.Compare(deviceWrapped.Info.SerialString, deviceSerial) = 0) Then
                    MyUsbDevice = deviceWrapped
                    _myDev._myDevWrapped = MyUsbDevice
                    Exit For
                Else
                    deviceWrapped.Close()
                End If
            End If
        Next


        If IsNothing(MyUsbDevice) Then
            ' When no match exists, a libusb0 filter is requested for the fixed VID/PID and this
            ' board's revision; if the install reports success, End stops the whole application at
            ' once.
            If libusb0.LibUSBInstallFilter("VID_FFFF.PID_FFA5.REV_" + _myDev._myDev.Attributes.Version.ToString("X4").ToUpper) Then
                End
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gets the HID serial-number string descriptor into sn, which is always replaced with the
    ''' 33-byte buffer, and returns whether the read succeeded. Any exception is rethrown with the
    ''' device path added.
    ''' </summary>
    Public Function ReadSerialNumber(ByRef sn() As Byte) As Boolean
        Dim aBuffer(32) As Byte
        Dim hDevice As IntPtr = IntPtr.Zero
        Dim isRead As Boolean
        Dim safeFileHande As Microsoft.Win32.SafeHandles.SafeFileHandle = Nothing

        Try
            ' An open HidDevice is asked directly and its read handle is remembered for the
            ' Finally block. Otherwise the device path is opened only for this call.
            If _myDev._myDev.IsOpen Then

                hDevice = _myDev._myDev.ReadHandle

                isRead = _myDev._myDev.ReadSerialNumber(aBuffer)

            Else
                Dim lpSecurityAttributes As New SECURITY_ATTRIBUTES
                ' The security attributes are copied into CoTaskMem for CreateFile and freed as
                ' soon as CreateFile returns.
                Dim lpSecurityAttributesPtr As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(lpSecurityAttributes))
                Dim dwFlagsAndAttributes As Integer = 0

                lpSecurityAttributes.lpSecurityDescriptor = IntPtr.Zero
                lpSecurityAttributes.bInheritHandle = True
                lpSecurityAttributes.nLength = Marshal.SizeOf(lpSecurityAttributes)

                Marshal.StructureToPtr(lpSecurityAttributes, lpSecurityAttributesPtr,
                    False)

                ' EFileAccess.NONE with shared read and write opens the path without taking data
                ' access, which is enough for the serial-number query.
                safeFileHande = CreateFile(_myDev._myDev.DevicePath, EFileAccess.NONE,
                    EFileShare.Read + EFileShare.Write, lpSecurityAttributesPtr, ECreationDisposition.OPEN_EXISTING,
                    dwFlagsAndAttributes, IntPtr.Zero)
                Marshal.FreeCoTaskMem(lpSecurityAttributesPtr)

                isRead = HidD_GetSerialNumberString(safeFileHande, aBuffer, aBuffer.Length)

            End If

            sn = aBuffer
        Catch ex As Exception
            Throw New Exception(String.Format(
                "Error accessing HID device '{0}'.",
                _myDev._myDev.DevicePath), ex)
        Finally
            ' hDevice is non-zero only in the borrowed-handle branch. It belongs to the HidDevice,
            ' so it is never closed here; on Windows versions above 5 its pending I/O is cancelled.
            If hDevice <> IntPtr.Zero Then
                If Environment.OSVersion.Version.Major > 5 Then
                    ' Vista and later
                    CancelIoEx(hDevice, IntPtr.Zero)
                End If
            End If
            ' Only the handle opened in this method is closed here.
            If Not IsNothing(safeFileHande) Then
                safeFileHande.Dispose()
            End If
        End Try
        Return isRead
    End Function

    ''' <summary>
    ''' Stores the options so that stopRefreshingDevice can close their player later. The HID device
    ''' is opened first so that ReadSerialNumber takes its open-device branch.
    ''' </summary>
    Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions

        If IsNothing(_myDev._myDev) Then
            Exit Sub
        End If

        If Not _myDev._myDev.IsOpen Then
            _myDev._myDev.OpenDevice()
        End If

        getDeviceWrapped()
        ' Without a LibUsb handle nothing can be read, so the view stays empty.
        If IsNothing(MyUsbDevice) Then
            Exit Sub
        End If

        ' Reading must come before showDeviceCurrentKeys, which takes every value it shows from
        ' config.
        ReadConfigurationData()
        _firstDeviceData = True

        showDeviceCurrentKeys()

    End Sub

    ''' <summary>
    ''' Closes and disposes the HID device, closes the LibUsb device, closes the player while
    ''' ignoring errors, and disposes this control, so the view cannot be used afterwards.
    ''' </summary>
    Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then
                _myDev._myDev.CloseDevice()
            End If
            _myDev._myDev.Dispose()
        End If
        If Not IsNothing(_myDev._myDevWrapped) Then
            If _myDev._myDevWrapped.IsOpen Then
                _myDev._myDevWrapped.Close()
            End If
        End If
        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception

        End Try
        Me.Dispose()
    End Sub

    Function getDevice() As HidDevice
        getDevice = _myDev._myDev
    End Function

    ''' <summary>
    ''' Unpacks config into the fields the handlers edit. For example, slot 9 takes config(23) and
    ''' config(24) for normal mode and config(49) and config(50) for shift mode.
    ''' </summary>
    Sub showDeviceCurrentKeys()
        If IsNothing(_myDev) Then
            Return
        End If

        debauncingValue = config(0)
        shiftKey = config(1)
        wakeUpKeys(0) = config(2)
        wakeUpKeys(1) = config(3)
        wakeUpKeys(2) = config(4)

        For i As Integer = 0 To 12
            _keyValues(i).modifierMode = config(5 + (i * 2))
            _keyValues(i).keyCode = config(6 + (i * 2))
            _keyValues(i).modifierShiftMode = config(5 + 26 + (i * 2))
            _keyValues(i).shiftKeyCode = config(6 + 26 + (i * 2))

        Next

        ' Redraws the controls for the selected input from the new values.
        setInputProperties(ComboInputs.SelectedIndex)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            ' Without a LibUsb device there is nothing to write to, so the edits stay only in
            ' memory.
            If IsNothing(_myDev._myDevWrapped) Then
                Exit Sub
            End If
            ' keyValues() returns the _keyValues array itself, so this packs the values exactly as
            ' the handlers last left them.
            Dim keyvals = keyValues()

            config(0) = debauncingValue
            config(1) = shiftKey
            config(2) = wakeUpKeys(0)
            config(3) = wakeUpKeys(1)
            config(4) = wakeUpKeys(2)

            ' The exact reverse of the unpacking in showDeviceCurrentKeys, using the same offsets,
            ' so a save followed by a read gives back the same slots.
            For i As Integer = 0 To 12
                config(5 + (i * 2)) = keyvals(i).modifierMode
                config(6 + (i * 2)) = keyvals(i).keyCode
                config(5 + 26 + (i * 2)) = keyvals(i).modifierShiftMode
                config(6 + 26 + (i * 2)) = keyvals(i).shiftKeyCode

            Next

            If WriteConfigurationData() = False Then
                MsgBox("Cant save config")
            End If

        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub


    ''' <summary>
    ''' Only an OK answer reaches the device. Defaults are written, the code waits 200 ms, and then
    ''' the block is read back and shown, so the view reflects what the device now holds.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim result As MsgBoxResult

        result = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))

        If result = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        If IsNothing(_myDev._myDevWrapped) Then
            Exit Sub
        End If

        SetConfigurationToDefault()
        WriteConfigurationData()
        Threading.Thread.Sleep(200)
        ReadConfigurationData()
        showDeviceCurrentKeys()

    End Sub

    ''' <summary>
    ''' Revisions other than &amp;H100 and &amp;H101 leave config unchanged, so the reset writes
    ''' back the current block.
    ''' </summary>
    Private Sub SetConfigurationToDefault()
        Select Case _myDev._myDev.Attributes.Version
            Case &H100
                Defaults100()
            Case &H101
                Defaults101()
        End Select
    End Sub

    ''' <summary>
    ''' Re-reads and redraws; any exception becomes a localized error message.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Try
            ReadConfigurationData()
            showDeviceCurrentKeys()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try

    End Sub

    ''' <summary>
    ''' Returns the live array, not a copy.
    ''' </summary>
    Function keyValues() As keyValue4()
        keyValues = _keyValues
    End Function

    Public Property nameText() As String
        Get
            Return LblName.Text
        End Get
        Set(value As String)
            LblName.Text = value
        End Set
    End Property

    Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        LblSelectButton.Visible = visible 'Select Button to Configure
        ComboInputs.Visible = visible
        CheckShiftKey.Visible = visible
        CheckShiftMode.Visible = visible
        CheckLC.Visible = visible
        CheckLA.Visible = visible
        CheckLS.Visible = visible
        CheckLG.Visible = visible
        CheckRC.Visible = visible
        CheckRA.Visible = visible
        CheckRS.Visible = visible
        CheckRG.Visible = visible
        ComboKeys.Visible = visible
    End Sub

    Private Sub CheckActive_CheckedChanged(sender As Object, e As EventArgs)
        If ComboInputs.SelectedIndex < 0 Then Exit Sub

    End Sub

    ''' <summary>
    ''' CheckLC owns bit &amp;H1 of the selected slot's modifier byte. CheckShiftMode decides
    ''' whether modifierShiftMode or modifierMode is changed, and clearing ANDs with the complement
    ''' &amp;HFE. When setInputProperties sets the box, this handler writes the same bit back, so
    ''' the byte does not change.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLC.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        ' Any error from here to the end of the handler is skipped and the handler goes on.
        On Error Resume Next
        If CheckLC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H1
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H1
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HFE
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HFE
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckLS owns bit &amp;H2; clearing ANDs with &amp;HFD.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLS.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H2
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H2
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HFD
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HFD
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckLA owns bit &amp;H4; clearing ANDs with &amp;HFB.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLA.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckLA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H4
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H4
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HFB
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HFB
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckLG owns bit &amp;H8; clearing ANDs with &amp;HF7.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLG.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckLG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H8
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H8
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HF7
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HF7
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckRC owns bit &amp;H10; clearing ANDs with &amp;HEF.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRC.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckRC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H10
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H10
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HEF
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HEF
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckRS owns bit &amp;H20; clearing ANDs with &amp;HDF.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRS.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckRS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H20
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H20
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HDF
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HDF
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckRA owns bit &amp;H40; clearing ANDs with &amp;HBF.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRA.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckRA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H40
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H40
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &HBF
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &HBF
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckRG owns bit &amp;H80; clearing ANDs with &amp;H7F.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRG.CheckedChanged
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If ComboInputs.SelectedIndex < 0 Then

            Exit Sub

        End If
        On Error Resume Next
        If CheckRG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode Or &H80
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode Or &H80
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(inpIndex).modifierShiftMode = _keyValues(inpIndex).modifierShiftMode And &H7F
            Else
                _keyValues(inpIndex).modifierMode = _keyValues(inpIndex).modifierMode And &H7F
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching mode reloads all controls from the other byte pair of the same slot, so the boxes
    ''' then edit that pair.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShiftMode.CheckedChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Only one slot can be the shift key. Checking the box takes the role for this slot, and
    ''' unchecking clears it only when this slot holds it, so the reload done by setInputProperties
    ''' does not remove another slot's role.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShiftKey.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim inpIndex As Integer = getInputNumber(ComboInputs.SelectedIndex)
        If CheckShiftKey.Checked Then
            shiftKey = inpIndex
        Else
            If shiftKey = inpIndex Then shiftKey = &HFF
        End If
    End Sub


    ''' <summary>
    ''' Tries all 256 codes and keeps only those for which keyValue4 gives a key name while
    ''' multimedia keys are turned off, so list positions and key codes differ.
    ''' </summary>
    Private Sub getKeyCodes()
        For i As Integer = &H0 To &HFF
            Dim k As New keyValue4
            k.noMultimediaKeys = True
            k.modifierMode = 0
            k.keyCode = i
            If k.keyString <> Nothing Then keyCodes.Add(k)
        Next
    End Sub

    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        For Each k As keyValue4 In keyCodes
            comboBox.Items.Add(k.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Turns a ComboInputs position into a slot in _keyValues. For example, on revision &amp;H101
    ''' position 2 ("AUX1") is slot 1, and on both revisions position 0 is slot 9. Positions the map
    ''' does not cover, including -1, come back unchanged.
    ''' </summary>
    Private Function getInputNumber(ByVal anInput As Integer) As Integer

        Select Case _myDev._myDev.Attributes.Version

            Case &H100 'version 1.0
                Select Case anInput
                    Case 0 : Return 9
                    Case 1 : Return 1
                    Case 2 : Return 4
                End Select
            Case &H101 'version 1.1
                Select Case anInput
                    Case 0 : Return 9
                    Case 1 : Return 7
                    Case 2 : Return 1
                    Case 3 : Return 4
                End Select
        End Select
        Return anInput

    End Function

    ''' <summary>
    ''' Loads the controls from the slot's byte pair for the current mode. Each Checked or
    ''' SelectedIndex it sets raises a handler that writes back the value just read, so nothing
    ''' changes.
    ''' </summary>
    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        Dim data As Byte = 0
        Dim i As Integer
        If aInpIndex < 0 Then
            Exit Sub
        End If

        aInpIndex = getInputNumber(aInpIndex)

        If CheckShiftMode.Checked Then
            data = _keyValues(aInpIndex).modifierShiftMode
            ' If no listed code matches, the combo keeps its previous selection and shows a
            ' different key than the slot holds.
            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(aInpIndex).shiftKeyCode Then ComboKeys.SelectedIndex = i
            Next
        Else
            data = _keyValues(aInpIndex).modifierMode
            For i = 0 To keyCodes.Count - 1
                If keyCodes(i).keyCode = _keyValues(aInpIndex).keyCode Then ComboKeys.SelectedIndex = i
            Next
        End If

        ' Each bit of the modifier byte sets one box; for example data = &H11 checks only CheckLC
        ' and CheckRC.
        If (data And &H1) Then
            CheckLC.Checked = True
        Else : CheckLC.Checked = False
        End If
        If (data And 2) Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If (data And 4) Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If (data And 8) Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If
        If (data And &H10) Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If (data And &H20) Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If (data And &H40) Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If (data And &H80) Then
            CheckRG.Checked = True
        Else
            CheckRG.Checked = False
        End If

        If aInpIndex = shiftKey Then
            CheckShiftKey.Checked = True
        Else
            CheckShiftKey.Checked = False
        End If
    End Sub

    Private Sub ComboInputs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInputs.SelectedIndexChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' A position of -1 maps to -1 and is skipped. keyCodes and ComboKeys share indexes, so the
    ''' selected item gives the code to store in the current mode's field.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim inputNumber As Integer = getInputNumber(ComboInputs.SelectedIndex)

        If inputNumber < 0 Then
            Exit Sub
        End If

        If CheckShiftMode.Checked Then
            _keyValues(inputNumber).shiftKeyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(inputNumber).keyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first nonzero byte and returns False; an empty array returns True.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data() As Byte) As Boolean

        For Each b As Byte In data
            If b Then
                Return False
            End If
        Next
        Return True

    End Function


    ''' <summary>
    ''' Factory block for revision &amp;H100: debounce 7, no shift key, and bytes 31-56 (every
    ''' shift-mode pair) set to 0. The A1 to A13 labels are slots 0 to 12, so config(24) = 44 is the
    ''' normal key of slot 9, which is ComboInputs position 0.
    ''' </summary>
    Private Sub Defaults100()
        config(0) = 7
        config(1) = &HFF 'no shift gesture key
        config(2) = &HFF 'no wakeup key
        config(3) = 7
        config(4) = 1

        config(5) = 0 'A1 Shift
        config(6) = 0 'A1 Key

        config(7) = 0 'A2 Shift
        config(8) = 40 'A2 Key

        config(9) = 0 'A3 Shift
        config(10) = 0 'A3 Key

        config(11) = 0 'A4 shift
        config(12) = 0 'A4 key

        ' Sets slot 4's modifierMode to &H1, the bit that CheckLC shows.
        config(13) = 1 'A5 shift
        config(14) = 0 'A5 key

        config(15) = 0 'A6 shift
        config(16) = 0 'A6 key

        config(17) = 0 'A7 shift 
        config(18) = 0 'A7 key

        config(19) = 0 'A8 shift
        config(20) = 0 'A8 key

        config(21) = 0 'A9 shift
        config(22) = 0 'A9 key

        config(23) = 0 'A10 shift
        config(24) = 44 'A10 key

        config(25) = 0 'A11 shift
        config(26) = 0 'A11 key

        config(27) = 0 'A12 shift
        config(28) = 0 'A12 key


        config(29) = 0 'A13 shift
        config(30) = 0 'A13 key

        For i As Integer = 31 To config.Count - 1
            config(i) = 0
        Next

    End Sub

    ''' <summary>
    ''' Factory block for revision &amp;H101; it sets the same values as Defaults100 byte for byte,
    ''' and getInputNumber alone gives the two revisions different input meanings.
    ''' </summary>
    Private Sub Defaults101()
        config(0) = 7
        config(1) = &HFF 'gesture key
        config(2) = &HFF 'wakeup key
        config(3) = 7
        config(4) = 1

        config(5) = 0 'A1 Shift
        config(6) = 0 'A1 Key

        config(7) = 0 'A2 Shift
        config(8) = 40 'A2 Key

        config(9) = 0 'A3 Shift
        config(10) = 0 'A3 Key

        config(11) = 0 'A4 shift
        config(12) = 0 'A4 key

        config(13) = 1 'A5 shift
        config(14) = 0 'A5 key

        config(15) = 0 'A6 shift
        config(16) = 0 'A6 key

        config(17) = 0 'A7 shift 
        config(18) = 0 'A7 key

        config(19) = 0 'A8 shift
        config(20) = 0 'A8 key

        config(21) = 0 'A9 shift
        config(22) = 0 'A9 key

        config(23) = 0 'A10 shift
        config(24) = 44 'A10 key

        config(25) = 0 'A11 shift
        config(26) = 0 'A11 key

        config(27) = 0 'A12 shift
        config(28) = 0 'A12 key


        config(29) = 0 'A13 shift
        config(30) = 0 'A13 key

        ' Clears all shift-mode pairs so that no slot has a second-layer mapping after a reset.
        For i As Integer = 31 To config.Count - 1
            config(i) = 0
        Next
    End Sub
End Class
