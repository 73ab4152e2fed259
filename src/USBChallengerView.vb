' A Windows Forms user control that shows and edits a 13-byte configuration block on a USB board,
' which it reaches both as a HID device through HidLibrary and as a LibUsb device. initialize
' wraps the HidDevice. startRefreshingDevice then reads the board's serial number over HID, finds
' the LibUsb device with the same vendor ID, product ID and serial, and loads the block with
' vendor control request 144. showDeviceCurrentInfo unpacks the block into bitmask fields and
' checkboxes, and each checkbox handler writes its own bit back into those fields. The save button
' packs the fields into config and sends it byte by byte with request 145, then sends request 146.
' The reset button writes fixed defaults and reads them back, and stopRefreshingDevice releases
' both handles and disposes the control.
Imports System.Runtime.InteropServices
Imports LibUsbDotNet
Imports LibUsbDotNet.Info
Imports LibUsbDotNet.Main
Imports HidLibrary
Imports System.Threading

Public Class USBChallengerView

    ''' <summary>
    ''' Wrapper for the board. Its _myDev member is the HidDevice, and its _myDevWrapped member
    ''' receives the LibUsb device found by getDeviceWrapped; most methods dereference it, so
    ''' initialize must run first.
    ''' </summary>
    Protected Friend _myDev As USBChallenger
    ''' <summary>
    ''' Holds config(0), copied in by showDeviceCurrentInfo and written back by the save button.
    ''' </summary>
    Protected Friend debauncingValue As Integer = 0
    Protected Friend shiftKey As Byte = 255 'No necesita SHIFT
    ''' <summary>
    ''' Declared with four slots; only slots 0 to 2 are exchanged with config(1) to config(3).
    ''' </summary>
    Protected Friend wakeUpKeys(3) As Byte
    ''' <summary>
    ''' Bit n (0 to 7) mirrors checkbox ChkDig(n+1); stored in config(4).
    ''' </summary>
    Protected Friend analogAsDigitalChanEnabled As Byte
    ''' <summary>
    ''' Bit n (0 to 7) mirrors checkbox ChkAxe(n+1); stored in config(5).
    ''' </summary>
    Protected Friend chanEnabled As Byte
    Private _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions

    Private lastDeviceData(31) As Byte
    Private restoreData(31) As Byte

    ''' <summary>
    ''' Mirror of config(6) to config(12): enableds is built from config(6) as high byte and
    ''' config(7) as low byte, and each remaining member holds one byte. Only enableds is edited by
    ''' the UI.
    ''' </summary>
    Private Structure rotEncCfg
        Dim enableds As Short
        Dim prescaler As Byte
        Dim pressed_loops_count As Byte
        Dim unpressed_loops_count As Byte
        Dim antibounces As Byte
        Dim max_pending_count As Byte
    End Structure

    ''' <summary>
    ''' Kept in step with the ChkRotEnc checkboxes by their handlers, and packed back into config(6)
    ''' and config(7) on save.
    ''' </summary>
    Private rotEncConfig As rotEncCfg

    ''' <summary>
    ''' The 13-byte block (indices 0 to 12) in the same order that the device sends and receives it.
    ''' Its length sets the read size and the number of writes.
    ''' </summary>
    Dim config(12) As Byte

    ''' <summary>
    ''' LibUsb handle used for every control transfer; stays Nothing when getDeviceWrapped finds no
    ''' match, and then the transfers throw.
    ''' </summary>
    Public MyUsbDevice As UsbDevice

    Public Delegate Sub SetViewDeviceData(ByVal data() As Byte)

    Private Sub USBAnalogSLView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A missing dictionary key throws, and the empty Catch swallows it, so the labels after
        ' the failing one keep their designer text.
        Try
            LblAxe1.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc1"))
            LblAxe2.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc2"))
            LblAxe3.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc3"))
            LblAxe4.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc6"))
            LblAxe5.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc4"))
            LblAxe6.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc5"))
            LblAxe7.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc8"))
            LblAxe8.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDesc7"))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The HidDevice is passed in closed; startRefreshingDevice reopens it before the serial number
    ''' is read.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then
                objectWatched.CloseDevice()
            End If
        End If
        _myDev = New USBChallenger(objectWatched)
        Visible = True
    End Sub

    Public Sub ReadConfigurationData()
        ' Buffer sized from config, so 13 bytes are requested.
        Dim data((config.Count) - 1) As Byte
        Dim success As Boolean
        ' Vendor-type, device-recipient IN request with code 144 and zero value and index; the
        ' device answers in the data stage.
        Dim pack As New UsbSetupPacket(CType(UsbRequestDirection.DirIn, Byte) Or
                                          CType(UsbRequestType.TypeVendor, Byte) Or
                                          CType(UsbRecipient.RecipDevice, Byte),
                                       144,
                                       0,
                                       0,
                                       0)
        Dim bytesTransfered As Integer
        success = MyUsbDevice.ControlTransfer(pack,
                                    data,
                                    data.Count,
                                    bytesTransfered)
        ' On failure the message box is shown and config keeps its previous contents, so the UI
        ' shows stale values rather than zeros.
        If Not success Then
            MsgBox("Error reading device information")
        Else
            ' Replaces the array as a whole rather than copying into it.
            config = data
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if all 13 byte writes and the closing request succeed.
    ''' </summary>
    Public Function WriteConfigurationData() As Boolean
        Dim success As Boolean
        ' One control request per byte, so the whole block takes 13 transfers plus the closing
        ' one.
        For index As Short = 0 To (config.Count) - 1
            ' Request 145 carries the byte in the value field and its position in the index field.
            ' For example, config(3) = 1 is sent as value 1, index 3.
            Dim pack As New UsbSetupPacket(CType(UsbRequestDirection.DirOut, Byte) Or
                                          CType(UsbRequestType.TypeVendor, Byte) Or
                                          CType(UsbRecipient.RecipDevice, Byte),
                                       145,
                                       config(index),
                                       index,
                                       0)
            Dim bytesTransfered As Integer
            ' A zero pointer with length 0 means there is no data stage; everything travels in the
            ' setup packet.
            Dim pData As New IntPtr
            success = MyUsbDevice.ControlTransfer(pack,
                                        pData,
                                        0,
                                        bytesTransfered)
            ' The first failure stops the loop, so the later bytes and request 146 are not sent.
            If Not success Then
                Return False
            End If
        Next
        ' Request 146 is sent only after every byte write succeeded, again with no data and zero
        ' value and index.
        Dim pack1 As New UsbSetupPacket(CType(UsbRequestDirection.DirOut, Byte) Or
                                              CType(UsbRequestType.TypeVendor, Byte) Or
                                              CType(UsbRecipient.RecipDevice, Byte),
                                           146,
                                           0,
                                           0,
                                           0)
        Dim bytesTransfered1 As Integer
        Dim pData1 As New IntPtr
        success = MyUsbDevice.ControlTransfer(pack1,
                                        pData1,
                                        0,
                                        bytesTransfered1)
        If Not success Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Matches the HID board to its LibUsb counterpart by vendor ID, product ID and serial string,
    ''' leaving the match open and stored in MyUsbDevice and in the wrapper.
    ''' </summary>
    Public Sub getDeviceWrapped()
        Dim allDevices = UsbDevice.AllDevices
        ' ReadSerialNumber replaces this array through ByRef with its own 33-byte buffer, so this
        ' allocation is not the one converted below.
        Dim readedSN(63) As Byte
        Dim sn As String = ""
        Dim device As UsbDevice = Nothing
        Dim deviceName As String = ""
        ReadSerialNumber(readedSN)
        ' The HID serial is UTF-16; the first 32 bytes become 16 characters. For example, the
        ' bytes 41 00 42 00 give "AB". Unused buffer space converts to NUL characters.
        sn = System.Text.ASCIIEncoding.ASCII.GetString(System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.ASCII, readedSN, 0, 32))
        ' Each registry is opened in turn to read its descriptors.
        For Each registry As UsbRegistry In allDevices
            If registry.Open(device) Then
                ' Vendor and product IDs come from the HID attributes, so only the same board
                ' model can match, and the serial comparison picks the exact unit.
                If device.UsbRegistryInfo.Vid = _myDev._myDev.Attributes.VendorId And device.UsbRegistryInfo.Pid = _myDev._myDev.Attributes.ProductId And String.Compare(device.Info.SerialString, sn) = 0 Then
                    ' Each instance of this view keeps the device of its own board.
                    MyUsbDevice = device
                    _myDev._myDevWrapped = MyUsbDevice
                    Exit For
                Else
                    ' Devices that do not match are closed at once, so only the matched device
                    ' stays open.
                    device.Close()
                End If
            End If
        Next

        ' When no device matched, the filter install is attempted for that hardware ID; if it
        ' reports success, End terminates the whole application.
        If IsNothing(MyUsbDevice) AndAlso libusb0.LibUSBInstallFilter("VID_FFFF.PID_FFC1.REV_0100") Then End
    End Sub

    ''' <summary>
    ''' Fills sn with the raw UTF-16 serial-number bytes and returns the success flag from the call
    ''' used. On an exception it throws a new exception naming the device path.
    ''' </summary>
    Public Function ReadSerialNumber(ByRef sn() As Byte) As Boolean
        ' 33 bytes, and the full length is passed to the HID call.
        Dim SerialNumber(32) As Byte
        Dim hidHandle As IntPtr = IntPtr.Zero
        Dim hFile As Microsoft.Win32.SafeHandles.SafeFileHandle = Nothing
        Dim success As Boolean
        Try
            'Use existing handle or a temporary handle to retrieve the serial number string.
            If _myDev._myDev.IsOpen Then
                ' Recorded so that Finally can cancel pending I/O on this borrowed handle without
                ' closing it.
                hidHandle = _myDev._myDev.ReadHandle
                success = _myDev._myDev.ReadSerialNumber(SerialNumber)
            Else
                ' Security attributes are marshalled into unmanaged memory because CreateFile
                ' receives them as a pointer.
                Dim sa As New importdll.SECURITY_ATTRIBUTES
                Dim saSize As Integer = Marshal.SizeOf(sa)
                Dim sapointer As IntPtr = Marshal.AllocCoTaskMem(saSize)
                Dim flags As importdll.EFileAttributes = 0

                sa.lpSecurityDescriptor = IntPtr.Zero
                sa.bInheritHandle = True
                ' nLength must hold the structure size before the structure is copied out.
                sa.nLength = Marshal.SizeOf(sa)
                Marshal.StructureToPtr(sa, sapointer, False)

                ' Opened with no access rights and shared for read and write, which is enough for
                ' HID attribute queries and does not take the device from other readers.
                hFile = importdll.CreateFile(_myDev._myDev.DevicePath,
                                       importdll.EFileAccess.NONE,
                                       importdll.EFileShare.Write Or importdll.EFileShare.Read,
                                       sapointer, importdll.ECreationDisposition.OPEN_EXISTING,
                                       flags,
                                       IntPtr.Zero)
                ' The unmanaged copy is freed as soon as CreateFile has returned.
                Marshal.FreeCoTaskMem(sapointer)

                ' Writes the serial string into SerialNumber, truncated to the buffer's 33 bytes.
                success = importdll.HidD_GetSerialNumberString(hFile, SerialNumber, SerialNumber.Length)

            End If
            ' Assigned in both branches, so the caller always gets this 33-byte array when no
            ' exception occurs.
            sn = SerialNumber
        Catch ex As Exception
            ' The inner exception keeps the original cause.
            Throw New Exception(String.Format("Error accessing HID device '{0}'.", _myDev._myDev.DevicePath), ex)
        Finally
            ' hidHandle is set only in the open-device branch, so this runs only for the borrowed
            ' handle.
            If hidHandle <> IntPtr.Zero Then
                'The handle was not obtained by this class.
                'The application using the HidDevice object obtained the device handle, so it is
                'not closed here.
                If Environment.OSVersion.Version.Major > 5 Then
                    ' CancelIoEx with a null OVERLAPPED cancels every pending I/O of this process
                    ' on the handle. It is skipped where the OS major version is 5 or lower,
                    ' because the call does not exist there.
                    importdll.CancelIoEx(hidHandle, IntPtr.Zero)
                End If
            End If

            ' hFile is set only in the temporary-handle branch, and disposing it closes that
            ' handle.
            If Not IsNothing(hFile) Then
                hFile.Dispose()
            End If

        End Try
        Return success
    End Function

    ''' <summary>
    ''' The steps run in order, and each one depends on the one before it: open the HID device, find
    ''' the LibUsb device, read config, then fill the UI.
    ''' </summary>
    Public Sub startRefreshingDevice(artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then : Exit Sub : End If
        ' Opening first makes ReadSerialNumber take the open-handle path.
        If Not _myDev._myDev.IsOpen Then
            _myDev._myDev.OpenDevice()
        End If
        getDeviceWrapped()
        ' Without a LibUsb device nothing can be read, so the view stays empty.
        If IsNothing(MyUsbDevice) Then : Exit Sub : End If
        ' A failed read leaves config as it was, and the UI is still filled from it.
        ReadConfigurationData()
        _firstDeviceData = True
        showDeviceCurrentInfo()
    End Sub

    ''' <summary>
    ''' Releases the HID device, the LibUsb device and the media player, then disposes this control,
    ''' so the view cannot be restarted afterwards.
    ''' </summary>
    Public Sub stopRefreshingDevice()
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
        ' Errors from closing the player are ignored so that Dispose still runs.
        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception
        End Try
        Dispose()
    End Sub

    Public Function getDevice() As HidDevice
        Return _myDev._myDev
    End Function

    ''' <summary>
    ''' Everything shown here comes from config, so this must follow a read or a change to config.
    ''' </summary>
    Public Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then : Exit Sub : End If
        debauncingValue = config(0)
        wakeUpKeys(0) = config(1)
        wakeUpKeys(1) = config(2)
        wakeUpKeys(2) = config(3)
        analogAsDigitalChanEnabled = config(4)
        chanEnabled = config(5)
        ' High byte shifted left by eight, then the low byte ORed in. For example, config(6) = 3
        ' and config(7) = 16 give 768 Or 16 = 784.
        rotEncConfig.enableds = config(6)
        rotEncConfig.enableds *= 256
        rotEncConfig.enableds = rotEncConfig.enableds Or config(7)
        rotEncConfig.prescaler = config(8)
        rotEncConfig.pressed_loops_count = config(9)
        rotEncConfig.unpressed_loops_count = config(10)
        rotEncConfig.antibounces = config(11)
        rotEncConfig.max_pending_count = config(12)
        ' A nonzero masked value converts to True. With config(4) = 5, ChkDig1 and ChkDig3 are
        ' checked.
        ChkDig1.Checked = analogAsDigitalChanEnabled And 1
        ChkDig2.Checked = analogAsDigitalChanEnabled And 2
        ChkDig3.Checked = analogAsDigitalChanEnabled And 4
        ChkDig4.Checked = analogAsDigitalChanEnabled And 8
        ChkDig5.Checked = analogAsDigitalChanEnabled And 16
        ChkDig6.Checked = analogAsDigitalChanEnabled And 32
        ChkDig7.Checked = analogAsDigitalChanEnabled And 64
        ChkDig8.Checked = analogAsDigitalChanEnabled And 128
        ' Setting Checked raises CheckedChanged only when the value changes, so the handlers are
        ' called directly to refresh text and colours even for unchanged boxes.
        Call ChkDig1_CheckedChanged(New Object, New EventArgs)
        Call ChkDig2_CheckedChanged(New Object, New EventArgs)
        Call ChkDig3_CheckedChanged(New Object, New EventArgs)
        Call ChkDig4_CheckedChanged(New Object, New EventArgs)
        Call ChkDig5_CheckedChanged(New Object, New EventArgs)
        Call ChkDig6_CheckedChanged(New Object, New EventArgs)
        Call ChkDig7_CheckedChanged(New Object, New EventArgs)
        Call ChkDig8_CheckedChanged(New Object, New EventArgs)
        ' Each ChkAxe handler also shows or hides the matching ChkDig box.
        ChkAxe1.Checked = chanEnabled And 1
        ChkAxe2.Checked = chanEnabled And 2
        ChkAxe3.Checked = chanEnabled And 4
        ChkAxe4.Checked = chanEnabled And 8
        ChkAxe5.Checked = chanEnabled And 16
        ChkAxe6.Checked = chanEnabled And 32
        ChkAxe7.Checked = chanEnabled And 64
        ChkAxe8.Checked = chanEnabled And 128
        Call ChkAxe1_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe2_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe3_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe4_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe5_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe6_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe7_CheckedChanged(New Object, New EventArgs)
        Call ChkAxe8_CheckedChanged(New Object, New EventArgs)
        ' Bits 0 to 10 map to encoders 1 to 11. The value 784 from the example above checks
        ' encoders 5, 9 and 10.
        ChkRotEnc1.Checked = rotEncConfig.enableds And 1
        ChkRotEnc2.Checked = rotEncConfig.enableds And 2
        ChkRotEnc3.Checked = rotEncConfig.enableds And 4
        ChkRotEnc4.Checked = rotEncConfig.enableds And 8
        ChkRotEnc5.Checked = rotEncConfig.enableds And 16
        ChkRotEnc6.Checked = rotEncConfig.enableds And 32
        ChkRotEnc7.Checked = rotEncConfig.enableds And 64
        ChkRotEnc8.Checked = rotEncConfig.enableds And 128
        ChkRotEnc9.Checked = rotEncConfig.enableds And 256
        ChkRotEnc10.Checked = rotEncConfig.enableds And 512
        ChkRotEnc11.Checked = rotEncConfig.enableds And 1024
        ' The ChkRotEnc handlers mask with &H7FF, so bits 11 to 15 of enableds are cleared by
        ' these calls.
        Call ChkRotEnc1_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc2_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc3_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc4_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc5_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc6_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc7_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc8_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc9_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc10_CheckedChanged(New Object, New EventArgs)
        Call ChkRotEnc11_CheckedChanged(New Object, New EventArgs)
    End Sub

    ''' <summary>
    ''' Changes only the local block; the reset button sends it to the device afterwards.
    ''' </summary>
    Private Sub SetConfigurationToDefault()
        config(0) = 7
        config(1) = 255
        config(2) = 7
        config(3) = 1
        config(4) = 0
        config(5) = 255
        config(6) = 0
        config(7) = 0
        config(8) = 1
        config(9) = 100
        config(10) = 100
        config(11) = 5
        config(12) = 10
    End Sub

    Public Property nameText() As String
        Get
            Return LblName.Text
        End Get
        Set(ByVal value As String)
            LblName.Text = value
        End Set
    End Property

    Private Function ArrayZeroed(data() As Byte) As Boolean
        For Each Item In data
            If Item <> 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Save button: packs the edited fields into config and writes the whole block.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If IsNothing(_myDev._myDevWrapped) Then : Exit Sub : End If
            ' Only bytes 0 to 7 are taken from the UI. Bytes 8 to 12 keep the values last read
            ' from the device or set as defaults.
            config(0) = debauncingValue
            config(1) = wakeUpKeys(0)
            config(2) = wakeUpKeys(1)
            config(3) = wakeUpKeys(2)
            config(4) = analogAsDigitalChanEnabled
            config(5) = chanEnabled
            ' Splits enableds into high and low bytes, the reverse of the unpacking in
            ' showDeviceCurrentInfo. For example, 784 becomes 3 and 16.
            config(6) = rotEncConfig.enableds >> 8
            config(7) = rotEncConfig.enableds And 255
            ' A False return shows a fixed message, while an exception shows the localized one in
            ' the Catch.
            If WriteConfigurationData() = False Then
                MsgBox("Cant save config")
            End If
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantSaveKeysTitle")))
        End Try
    End Sub

    ''' <summary>
    ''' Reset button: asks for confirmation, then writes the defaults and shows what the device
    ''' reports back.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Select Case MsgBox(String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureTitle")))
            Case MsgBoxResult.Cancel : Exit Sub
            ' Any answer other than Cancel proceeds with the reset.
            Case Else
                ' Without the LibUsb device, nothing is reset.
                If IsNothing(_myDev._myDevWrapped) Then : Exit Sub : End If
                SetConfigurationToDefault()
                WriteConfigurationData()
                ' There is a 200 ms pause between the last write and the read-back.
                System.Threading.Thread.Sleep(200)
                ' The displayed values come from this read, not from the local defaults.
                ReadConfigurationData()
                showDeviceCurrentInfo()
        End Select
    End Sub

    ''' <summary>
    ''' Reload button. ReadConfigurationData reports a failed transfer itself; the Catch covers
    ''' exceptions such as calling it when no LibUsb device was found.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ReadConfigurationData()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle")))
        End Try
    End Sub

    Private Sub ChkAxe1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe1.CheckedChanged
        ' &HFE clears bit 0, and the box's state sets it again, so the bit always equals the box.
        ' The other ChkAxe handlers do the same with their own bit.
        chanEnabled = chanEnabled And &HFE
        If ChkAxe1.Checked Then
            chanEnabled = chanEnabled Or 1
            ChkAxe1.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe1.BackColor = Color.LightGreen
        Else
            ChkAxe1.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe1.BackColor = Color.OrangeRed
        End If
        ' Hiding the digital box does not clear its bit in analogAsDigitalChanEnabled, so that bit
        ' is still saved.
        ChkDig1.Visible = ChkAxe1.Checked
    End Sub

    Private Sub ChkAxe2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe2.CheckedChanged
        chanEnabled = chanEnabled And &HFD
        If ChkAxe2.Checked Then
            chanEnabled = chanEnabled Or 2
            ChkAxe2.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe2.BackColor = Color.LightGreen
        Else
            ChkAxe2.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe2.BackColor = Color.OrangeRed
        End If
        ChkDig2.Visible = ChkAxe2.Checked
    End Sub

    Private Sub ChkAxe3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe3.CheckedChanged
        chanEnabled = chanEnabled And &HFB
        If ChkAxe3.Checked Then
            chanEnabled = chanEnabled Or 4
            ChkAxe3.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe3.BackColor = Color.LightGreen
        Else
            ChkAxe3.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe3.BackColor = Color.OrangeRed
        End If
        ChkDig3.Visible = ChkAxe3.Checked
    End Sub

    Private Sub ChkAxe4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe4.CheckedChanged
        chanEnabled = chanEnabled And &HF7
        If ChkAxe4.Checked Then
            chanEnabled = chanEnabled Or 8
            ChkAxe4.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe4.BackColor = Color.LightGreen
        Else
            ChkAxe4.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe4.BackColor = Color.OrangeRed
        End If
        ChkDig4.Visible = ChkAxe4.Checked
    End Sub

    Private Sub ChkAxe5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe5.CheckedChanged
        chanEnabled = chanEnabled And &HEF
        If ChkAxe5.Checked Then
            chanEnabled = chanEnabled Or 16
            ChkAxe5.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe5.BackColor = Color.LightGreen
        Else
            ChkAxe5.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe5.BackColor = Color.OrangeRed
        End If
        ChkDig5.Visible = ChkAxe5.Checked
    End Sub

    Private Sub ChkAxe6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe6.CheckedChanged
        chanEnabled = chanEnabled And &HDF
        If ChkAxe6.Checked Then
            chanEnabled = chanEnabled Or 32
            ChkAxe6.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe6.BackColor = Color.LightGreen
        Else
            ChkAxe6.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe6.BackColor = Color.OrangeRed
        End If
        ChkDig6.Visible = ChkAxe6.Checked
    End Sub

    Private Sub ChkAxe7_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe7.CheckedChanged
        chanEnabled = chanEnabled And &HBF
        If ChkAxe7.Checked Then
            chanEnabled = chanEnabled Or 64
            ChkAxe7.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe7.BackColor = Color.LightGreen
        Else
            ChkAxe7.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe7.BackColor = Color.OrangeRed
        End If
        ChkDig7.Visible = ChkAxe7.Checked
    End Sub

    ''' <summary>
    ''' Bit 7, the last channel: &amp;H7F clears it and 128 sets it.
    ''' </summary>
    Private Sub ChkAxe8_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAxe8.CheckedChanged
        chanEnabled = chanEnabled And &H7F
        If ChkAxe8.Checked Then
            chanEnabled = chanEnabled Or 128
            ChkAxe8.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeEnabled"))
            ChkAxe8.BackColor = Color.LightGreen
        Else
            ChkAxe8.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDisabled"))
            ChkAxe8.BackColor = Color.OrangeRed
        End If
        ChkDig8.Visible = ChkAxe8.Checked
    End Sub

    Private Sub ChkDig1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig1.CheckedChanged
        ' Same clear-then-set pattern on analogAsDigitalChanEnabled; only the caption changes, not
        ' the colour.
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HFE
        If ChkDig1.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 1
            ChkDig1.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig1.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig2.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HFD
        If ChkDig2.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 2
            ChkDig2.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig2.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig3.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HFB
        If ChkDig3.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 4
            ChkDig3.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig3.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig4.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HF7
        If ChkDig4.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 8
            ChkDig4.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig4.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig5.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HEF
        If ChkDig5.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 16
            ChkDig5.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig5.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig6.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HDF
        If ChkDig6.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 32
            ChkDig6.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig6.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkDig7_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig7.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &HBF
        If ChkDig7.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 64
            ChkDig7.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig7.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    ''' <summary>
    ''' Bit 7 of analogAsDigitalChanEnabled; &amp;H7F clears it and 128 sets it.
    ''' </summary>
    Private Sub ChkDig8_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDig8.CheckedChanged
        analogAsDigitalChanEnabled = analogAsDigitalChanEnabled And &H7F
        If ChkDig8.Checked Then
            analogAsDigitalChanEnabled = analogAsDigitalChanEnabled Or 128
            ChkDig8.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeDigital"))
        Else
            ChkDig8.Text = String.Format(Form1.lenguageDictionary.Item("USBAnalogSLAxeAnalog"))
        End If
    End Sub

    Private Sub ChkRotEnc1_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc1.CheckedChanged
        ' &H7FF And Not 1 is &H7FE, which clears this bit and also bits 11 to 15. For example,
        ' enableds &H801 with the box unchecked becomes 0.
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 1)
        If ChkRotEnc1.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 1
            ChkRotEnc1.BackColor = Color.LightGreen
        Else
            ChkRotEnc1.BackColor = Control.DefaultBackColor
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for bit 1; each following handler uses the next power of two.
    ''' </summary>
    Private Sub ChkRotEnc2_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc2.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 2)
        If ChkRotEnc2.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 2
            ChkRotEnc2.BackColor = Color.LightGreen
        Else
            ChkRotEnc2.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc3_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc3.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 4)
        If ChkRotEnc3.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 4
            ChkRotEnc3.BackColor = Color.LightGreen
        Else
            ChkRotEnc3.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc4_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc4.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 8)
        If ChkRotEnc4.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 8
            ChkRotEnc4.BackColor = Color.LightGreen
        Else
            ChkRotEnc4.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc5_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc5.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 16)
        If ChkRotEnc5.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 16
            ChkRotEnc5.BackColor = Color.LightGreen
        Else
            ChkRotEnc5.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc6_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc6.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 32)
        If ChkRotEnc6.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 32
            ChkRotEnc6.BackColor = Color.LightGreen
        Else
            ChkRotEnc6.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc7_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc7.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 64)
        If ChkRotEnc7.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 64
            ChkRotEnc7.BackColor = Color.LightGreen
        Else
            ChkRotEnc7.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc8_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc8.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 128)
        If ChkRotEnc8.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 128
            ChkRotEnc8.BackColor = Color.LightGreen
        Else
            ChkRotEnc8.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc9_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc9.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 256)
        If ChkRotEnc9.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 256
            ChkRotEnc9.BackColor = Color.LightGreen
        Else
            ChkRotEnc9.BackColor = Control.DefaultBackColor
        End If
    End Sub

    Private Sub ChkRotEnc10_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc10.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 512)
        If ChkRotEnc10.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 512
            ChkRotEnc10.BackColor = Color.LightGreen
        Else
            ChkRotEnc10.BackColor = Control.DefaultBackColor
        End If
    End Sub

    ''' <summary>
    ''' Bit 10 is the highest bit kept by the &amp;H7FF mask, so this is the last encoder stored in
    ''' config(6) and config(7).
    ''' </summary>
    Private Sub ChkRotEnc11_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRotEnc11.CheckedChanged
        rotEncConfig.enableds = rotEncConfig.enableds And (&H7FF And Not 1024)
        If ChkRotEnc11.Checked Then
            rotEncConfig.enableds = rotEncConfig.enableds Or 1024
            ChkRotEnc11.BackColor = Color.LightGreen
        Else
            ChkRotEnc11.BackColor = Control.DefaultBackColor
        End If
    End Sub
End Class
