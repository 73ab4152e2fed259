' Configures a small USB keypad board through a Windows Forms view. The board's 57-byte
' configuration block is read and written with vendor control transfers over a libusb handle. The
' HID device is used only to find that handle, by matching vendor ID, product ID and serial
' number. startRefreshingDevice opens the HID device, has getDeviceWrapped locate the libusb
' device, reads the block and unpacks it into debauncingValue, shiftKey, wakeUpKeys and the
' _keyValues entries. The check boxes and combo boxes edit the entry selected in ComboInputs, on
' the normal or shifted layer chosen by CheckShiftMode. Button1 packs those fields back and writes
' them, Button2 writes defaults and reads them back, and Button3 rereads.
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Windows
Imports System.Threading
Imports System.Text

Imports LibUsbDotNet
Imports LibUsbDotNet.Info
Imports LibUsbDotNet.Main


''' <summary>
''' Calls must come in order: initialize, then startRefreshingDevice, and finally
''' stopRefreshingDevice. That last call disposes the view, so an instance is not reused after
''' stopping.
''' </summary>
Public Class USBMiniKeySLView
    ''' <summary>
    ''' Wrapper around the HID device passed to initialize. Its _myDev is the HidLibrary device and
    ''' its _myDevWrapped is the libusb handle found by getDeviceWrapped.
    ''' </summary>
    Protected Friend _myDev As USBMiniKeySL

    ''' <summary>
    ''' Holds a keyValue4 entry for every code from 0 to 255 that has a key name, in the same order
    ''' as the ComboKeys items. A ComboKeys index is therefore also an index into this list.
    ''' </summary>
    Private keyCodes As New ArrayList

    ''' <summary>
    ''' Thirty entries are created on load, but the configuration layout only fills and saves
    ''' entries 0 to 12.
    ''' </summary>
    Protected Friend _keyValues(29) As keyValue4
    ''' <summary>
    ''' Debounce setting, kept in config byte 0.
    ''' </summary>
    Protected Friend debauncingValue As Integer = 0
    ''' <summary>
    ''' Index of the input acting as shift key, kept in config byte 1. The value 255 means no input
    ''' is the shift key.
    ''' </summary>
    Protected Friend shiftKey As Byte = 255
    ''' <summary>
    ''' Kept in config bytes 2 to 4.
    ''' </summary>
    Protected Friend wakeUpKeys(2) As Byte


    Public Delegate Sub SetViewDeviceData(ByVal data() As Byte)
    Private _firstDeviceData As Boolean


    Private _artWorkOptions As MediaOptions
    Private lastDeviceData(31) As Byte
    Private restoreData(31) As Byte

    ''' <summary>
    ''' Configuration block of 57 bytes (upper bound 56). Byte 0 is debounce, byte 1 the shift key
    ''' and bytes 2 to 4 the wake-up keys. For each input c from 0 to 12 there is a modifier byte at
    ''' 5+2c and a key code at 6+2c, and the shifted layer's pair sits at 31+2c and 32+2c. Input
    ''' 12's shifted code lands at 32+24 = 56, the last byte.
    ''' </summary>
    Private config(58 - 2) As Byte

    ''' <summary>
    ''' Creates the key entries, fills ComboKeys from the key table and selects input 0. That
    ''' selection runs setInputProperties on empty entries before any device data exists. Any
    ''' exception is swallowed, so a missing dictionary key leaves the captions after it unset.
    ''' </summary>
    Private Sub MiniKeyView_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim index As Integer
            For index = 0 To _keyValues.Count - 1
                _keyValues(index) = New keyValue4
            Next
            getKeyCodes()
            populateComboBox(ComboKeys)
            ComboInputs.SelectedIndex = 0

            LblSelectButton.Text = Form1.lenguageDictionary("lblSelectButton")
            Me.Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
            Me.Button2.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyResetFactoryValues"))
            Me.Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the HID device if it is already open before handing it to the USBMiniKeySL wrapper.
    ''' startRefreshingDevice opens it again later.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)
        'Opens the HID object.
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then objectWatched.CloseDevice()
        End If

        _myDev = New USBMiniKeySL(objectWatched)
        Visible = True
    End Sub

    ''' <summary>
    ''' Each instance of this view keeps the libusb handle of its own board. ReadConfigurationData
    ''' and WriteConfigurationData need it to be set by getDeviceWrapped first.
    ''' </summary>
    Public MyUsbDevice As LibUsbDotNet.UsbDevice

    ''' <summary>
    ''' Reads the whole block in one vendor IN request 0x90 of config.Count bytes (0xC0 means
    ''' device-to-host, vendor type, device recipient). On failure a message is shown and config
    ''' keeps its previous contents. On success config is replaced by the new buffer, which has the
    ''' same length. Success is judged from the return value alone; len is not inspected.
    ''' </summary>
    Public Sub ReadConfigurationData()

        Dim transfered As Boolean
        Dim Data(config.Count - 1) As Byte
        Dim requestPacket As New UsbSetupPacket(&HC0, &H90, 0, 0, 0)
        Dim len As Integer
        transfered = MyUsbDevice.ControlTransfer(requestPacket,
                                                    Data,
                                                    Data.Count,
                                                    len)
        If Not transfered Then
            MsgBox("Error reading device information")
        Else
            config = Data
        End If
    End Sub

    ''' <summary>
    ''' Sends config one byte per vendor OUT request 0x91 (0x40 means host-to-device, vendor,
    ''' device), with the byte in wValue, its offset in wIndex and no data stage. For example,
    ''' config(6) = 82 goes out as value 82, index 6. After all bytes, request 0x92 is sent with no
    ''' data. The first failed transfer returns False at once, so neither the later bytes nor
    ''' request 0x92 are sent.
    ''' </summary>
    Public Function WriteConfigurationData() As Boolean
        Dim transfered As Boolean
        Dim i As Int16
        Dim Buffer As IntPtr
        Dim requestPacket As UsbSetupPacket
        Dim len As Integer
        For i = 0 To config.Count - 1
            requestPacket = New UsbSetupPacket(&H40, &H91, config(i), i, 0)
            transfered = MyUsbDevice.ControlTransfer(requestPacket,
                                                 Buffer,
                                                 0,
                                                 len)
            If Not transfered Then
                Return False
            End If
        Next
        requestPacket = New UsbSetupPacket(&H40, &H92, 0, 0, 0)
        transfered = MyUsbDevice.ControlTransfer(requestPacket,
                                                    Buffer,
                                                    0,
                                                    len)
        If Not transfered Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Finds the libusb device that is the same board as the HID device. It reads the serial number
    ''' over HID, then opens each registered libusb device and keeps the first whose vendor ID,
    ''' product ID and serial string all match. Devices that do not match are closed again. The
    ''' match is stored both in MyUsbDevice and in the wrapper's _myDevWrapped.
    ''' </summary>
    Public Sub getDeviceWrapped()
        Dim selectedDev As LibUsbDotNet.UsbDevice = Nothing

        Dim allDevices As LibUsbDotNet.Main.UsbRegDeviceList = LibUsbDotNet.UsbDevice.AllDevices
        Dim serialBytes() As Byte = New Byte(63) {}
        Dim validSerialString As New String("")
        Dim serialSting As New String("")
        ReadSerialNumber(serialBytes)
        Dim regDevice As LibUsbDotNet.Main.UsbRegistry
        ' Only the first 32 bytes of the UTF-16 serial are converted, which gives a string of 16
        ' ASCII characters.
        validSerialString = System.Text.Encoding.ASCII.GetString(
            System.Text.Encoding.Convert(
              System.Text.Encoding.Unicode,
              System.Text.Encoding.ASCII, serialBytes, 0, 32))


        For Each regDevice In allDevices

            ' selectedDev receives the opened device only when Open returns True.
            If regDevice.Open(selectedDev) Then
                If (selectedDev.UsbRegistryInfo.Vid = _myDev._myDev.Attributes.VendorId And
                   selectedDev.UsbRegistryInfo.Pid = _myDev._myDev.Attributes.ProductId) And
                       (String.Compare(selectedDev.Info.SerialString, validSerialString) = 0) Then
                    MyUsbDevice = selectedDev
                    _myDev._myDevWrapped = MyUsbDevice
                    Exit For
                Else
                    selectedDev.Close()
                End If

            End If
        Next regDevice

        ' When nothing matched, the libusb filter driver is installed for a fixed hardware ID. If
        ' that call reports success, End terminates the whole application immediately.
        If IsNothing(MyUsbDevice) Then
            If libusb0.LibUSBInstallFilter("VID_FFFF.PID_FFA4.REV_0100") Then
                End
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills sn with the device's serial string as UTF-16 bytes, using a new 33-byte array that
    ''' replaces the caller's array through ByRef. An open HID device uses its own ReadSerialNumber.
    ''' Otherwise the device path is opened and HidD_GetSerialNumberString is called on that handle.
    ''' Returns the result of whichever call ran; any exception is rethrown wrapped with the device
    ''' path.
    ''' </summary>
    Public Function ReadSerialNumber(ByRef sn() As Byte) As Boolean
        Dim securityAttributes As New Importdll.SECURITY_ATTRIBUTES
        Dim arrSn(32) As Byte
        Dim bRet As Boolean
        Dim readHandle As IntPtr = IntPtr.Zero
        Dim writeHandle As Microsoft.Win32.SafeHandles.SafeFileHandle = Nothing
        Try
            If _myDev._myDev.IsOpen Then
                readHandle = _myDev._myDev.ReadHandle
                bRet = _myDev._myDev.ReadSerialNumber(arrSn)
            Else

                'Bug in CreateFile requires non zero security attributes structure.
                Dim lpSec As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(securityAttributes))
                Dim dwFlagsAndAttributes As Integer = 0
                securityAttributes.lpSecurityDescriptor = IntPtr.Zero
                securityAttributes.bInheritHandle = True
                securityAttributes.nLength = Marshal.SizeOf(securityAttributes)
                Marshal.StructureToPtr(securityAttributes, lpSec, False)
                ' Only the serial query uses this handle, so no read or write access is requested,
                ' and both share flags are set.
                writeHandle = Importdll.CreateFile(_myDev._myDev.DevicePath,
                    Importdll.EFileAccess.NONE,
                    Importdll.EFileShare.FILE_SHARE_READ Or Importdll.EFileShare.FILE_SHARE_WRITE,
                    lpSec, Importdll.ECreationDisposition.OPEN_EXISTING, dwFlagsAndAttributes, Nothing)
                ' The attributes are needed only during CreateFile, so the block is freed right
                ' after it.
                Marshal.FreeCoTaskMem(lpSec)
                bRet = Importdll.HidD_GetSerialNumberString(writeHandle, arrSn, arrSn.Length)
            End If
            sn = arrSn

        Catch ex As Exception
            Throw New Exception(
                String.Format("Error accessing HID device '{0}'.", _myDev._myDev.DevicePath), ex)
        Finally
            ' readHandle belongs to the open HidDevice, so it is never closed here. From Windows
            ' Vista on (major version above 5), its pending I/O is cancelled.
            If readHandle <> IntPtr.Zero Then
                If System.Environment.OSVersion.Version.Major > 5 Then
                    Importdll.CancelIoEx(readHandle, IntPtr.Zero)
                End If

            End If
            If Not IsNothing(writeHandle) Then
                writeHandle.Dispose()
            End If
        End Try
        Return bRet
    End Function


    ''' <summary>
    ''' getDeviceWrapped reads the serial through the now open HID device, and the libusb handle it
    ''' finds is required by ReadConfigurationData. Returns silently when no HID device was given.
    ''' The options are kept so that stopRefreshingDevice can close their player.
    ''' </summary>
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions


        If IsNothing(_myDev._myDev) Then
            Return
        End If

        ' Open the HID for reading
        If _myDev._myDev.IsOpen = False Then _myDev._myDev.OpenDevice()

        getDeviceWrapped()
        ' Without a libusb handle nothing can be read, so the view stays empty.
        If IsNothing(MyUsbDevice) Then
            Return
        End If

        ReadConfigurationData()
        _firstDeviceData = True
        showDeviceCurrentKeys()

    End Sub

    ''' <summary>
    ''' Releases the HID device and the libusb handle, then closes the stored options' media player.
    ''' Any error there, including options that were never set, is swallowed. Finally it disposes
    ''' this view, so the instance should not be used afterwards.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then _myDev._myDev.CloseDevice()
            _myDev._myDev.Dispose()

        End If
        If Not IsNothing(_myDev._myDevWrapped) Then
            If _myDev._myDevWrapped.IsOpen Then _myDev._myDevWrapped.Close()
        End If


        Try
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try

        Me.Dispose()

    End Sub


    Public Function getDevice() As HidLibrary.HidDevice
        getDevice = _myDev._myDev

    End Function

    ''' <summary>
    ''' Unpacks config into the fields and the first 13 key entries using the layout described at
    ''' config, then refreshes the controls for the selected input. config is used as it stands, so
    ''' before a successful read it shows zeros or the last values read.
    ''' </summary>
    Public Sub showDeviceCurrentKeys()
        If IsNothing(_myDev) Then
            Return
        End If
        debauncingValue = config(0)
        shiftKey = config(1)
        wakeUpKeys(0) = config(2)
        wakeUpKeys(1) = config(3)
        wakeUpKeys(2) = config(4)


        For c As Integer = 0 To 12
            _keyValues(c).modifierMode = config(5 + c * 2)
            _keyValues(c).keyCode = config(6 + c * 2)
            _keyValues(c).modifierShiftMode = config(31 + c * 2)
            _keyValues(c).shiftKeyCode = config(32 + c * 2)
        Next
        setInputProperties(ComboInputs.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Packs the fields back into config with the same layout showDeviceCurrentKeys reads, then
    ''' writes it to the board. Returns without effect when there is no libusb handle. A debounce
    ''' value outside 0 to 255 makes Convert.ToByte throw before anything is sent, and the localized
    ''' error message appears instead.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            If IsNothing(_myDev._myDevWrapped) Then
                Return
            End If

            config(0) = Convert.ToByte(debauncingValue)
            config(1) = shiftKey
            config(2) = wakeUpKeys(0)
            config(3) = wakeUpKeys(1)
            config(4) = wakeUpKeys(2)

            For c As Integer = 0 To 12
                config(5 + c * 2) = keyValues()(c).modifierMode
                config(6 + c * 2) = keyValues()(c).keyCode
                config(31 + c * 2) = keyValues()(c).modifierShiftMode
                config(32 + c * 2) = keyValues()(c).shiftKeyCode
            Next

            If Not WriteConfigurationData() Then
                MsgBox("Cant save config")
            End If

        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), Microsoft.VisualBasic.MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try

    End Sub

    ''' <summary>
    ''' Only OK continues past the confirmation. Writes the defaults, waits 200 ms, then reads the
    ''' block back. The view shows what the board returned, not the defaults held in config.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim result As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))

        If result = MsgBoxResult.Cancel Then
            Return
        End If

        ' Without a libusb handle nothing can be written, so the reset does nothing.
        If IsNothing(_myDev._myDevWrapped) Then
            Return
        End If
        SetConfigurationToDefault()
        WriteConfigurationData()
        Thread.Sleep(200)
        ReadConfigurationData()
        showDeviceCurrentKeys()

    End Sub

    ''' <summary>
    ''' Fills bytes 0 to 30 with fixed values and clears bytes 31 to 56, so every shifted-layer pair
    ''' is zero. Byte 1 is 255, the same no-shift-key value CheckShiftKey_CheckedChanged uses.
    ''' </summary>
    Private Sub SetConfigurationToDefault()
        config(0) = 7
        config(1) = 255
        config(2) = 255
        config(3) = 7
        config(4) = 1
        config(5) = 0
        config(6) = 82
        config(7) = 0
        config(8) = 79
        config(9) = 0
        config(10) = 81
        config(11) = 0
        config(12) = 80
        config(13) = 1
        config(14) = 0
        config(15) = 4
        config(16) = 0
        config(17) = 0
        config(18) = 44
        config(19) = 2
        config(20) = 0
        config(21) = 0
        config(22) = 29
        config(23) = 0
        config(24) = 40
        config(25) = 0
        config(26) = 34
        config(27) = 0
        config(28) = 30
        config(29) = 0
        config(30) = 41
        For u As Integer = 31 To config.Count - 1
            config(u) = 0
        Next
    End Sub

    ''' <summary>
    ''' Rereads the block and redisplays it. With no libusb handle the read throws and the localized
    ''' read error is shown.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            ReadConfigurationData()
            showDeviceCurrentKeys()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), Microsoft.VisualBasic.MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try

    End Sub

    ''' <summary>
    ''' Returns the array itself, not a copy, so callers change this view's entries directly.
    ''' </summary>
    Public Function keyValues() As keyValue4()
        Return _keyValues
    End Function

    Public Property nameText() As String
        Get
            Return LblName.Text
        End Get
        Set(ByVal value As String)
            LblName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the per-key editing controls; the name label and the three buttons are not
    ''' affected.
    ''' </summary>
    Public Sub KeyboardSettingsVisible(ByVal visible As Boolean)
        LblSelectButton.Visible = visible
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


    Private Sub CheckActive_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
    End Sub


    ''' <summary>
    ''' Sets or clears bit value 1 in the selected input's modifier byte: the shifted layer when
    ''' CheckShiftMode is checked, otherwise the normal one. 254 is every bit except 1, so clearing
    ''' keeps the other modifiers: 5 And 254 = 4, and 4 Or 1 = 5. The other seven modifier handlers
    ''' follow this pattern with 2, 4, 8, 16, 32, 64 and 128 and their complements. On Error Resume
    ''' Next skips any failing step silently.
    ''' </summary>
    Private Sub CheckLC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLC.CheckedChanged

        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 1)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierMode Or 1)
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             254)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierMode And
             254)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same as CheckLC_CheckedChanged for bit value 2, whose complement is 253; for example 7 And
    ''' 253 = 5.
    ''' </summary>
    Private Sub CheckLS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLS.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 2)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierMode Or 2)
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             253)
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = Convert.ToByte(_keyValues(ComboInputs.SelectedIndex).modifierMode And
             253)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 4, cleared with 251; for example 6 And 251 = 2.
    ''' </summary>
    Private Sub CheckLA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLA.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 4
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 4
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             251
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             251
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 8, cleared with 247; for example 9 And 247 = 1.
    ''' </summary>
    Private Sub CheckLG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckLG.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckLG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 8
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 8
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             247
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             247
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 16, cleared with 239; for example 17 And 239 = 1.
    ''' </summary>
    Private Sub CheckRC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRC.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRC.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 16
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 16
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             239
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             239
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 32, cleared with 223; for example 33 And 223 = 1.
    ''' </summary>
    Private Sub CheckRS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRS.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRS.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 32
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 32
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             223
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             223
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 64, cleared with 191; for example 65 And 191 = 1.
    ''' </summary>
    Private Sub CheckRA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRA.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRA.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 64
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 64
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             191
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             191
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bit value 128, cleared with 127; for example 129 And 127 = 1.
    ''' </summary>
    Private Sub CheckRG_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckRG.CheckedChanged
        If ComboInputs.SelectedIndex < 0 Then Exit Sub
        On Error Resume Next
        If CheckRG.Checked Then
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode Or 128
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode Or 128
            End If
        Else
            If CheckShiftMode.Checked Then
                _keyValues(ComboInputs.SelectedIndex).modifierShiftMode = _keyValues(ComboInputs.SelectedIndex).modifierShiftMode And
             127
            Else
                _keyValues(ComboInputs.SelectedIndex).modifierMode = _keyValues(ComboInputs.SelectedIndex).modifierMode And
             127
            End If
        End If


    End Sub

    ''' <summary>
    ''' Reloads the controls from the other layer of the selected input; no stored value changes.
    ''' </summary>
    Private Sub CheckShiftMode_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckShiftMode.CheckedChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Checking makes the selected input the only shift key, replacing any earlier one. Unchecking
    ''' resets shiftKey to 255 only if it still points at this input. So when setInputProperties
    ''' unchecks the box while showing a different input, the real shift key is kept.
    ''' </summary>
    Private Sub CheckShiftKey_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckShiftKey.CheckedChanged
        If CheckShiftKey.Checked Then
            shiftKey = ComboInputs.SelectedIndex
        Else
            If shiftKey = ComboInputs.SelectedIndex Then
                shiftKey = 255
            End If
        End If
    End Sub


    ''' <summary>
    ''' Tries every code from 0 to 255 with multimedia keys off and no modifiers, keeping only codes
    ''' that have a key name. In Visual Basic, comparing with Nothing also treats an empty string as
    ''' no name.
    ''' </summary>
    Private Sub getKeyCodes()
        Dim key As keyValue4
        For x As Integer = 0 To 255
            key = New keyValue4
            key.noMultimediaKeys = True
            key.modifierMode = 0
            key.keyCode = x
            If key.keyString <> Nothing Then
                keyCodes.Add(key)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds names in keyCodes order. ComboKeys_SelectedIndexChanged and setInputProperties rely on
    ''' this order to map combo indexes to key codes.
    ''' </summary>
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        Dim key As keyValue4

        For Each key In keyCodes
            comboBox.Items.Add(key.keyString)
        Next
    End Sub

    ''' <summary>
    ''' Loads the controls from one input's entry on the layer chosen by CheckShiftMode. Changing
    ''' ComboKeys.SelectedIndex or any Checked property fires its handler, which writes the same
    ''' value back, so loading leaves the data unchanged. modifiervalue is read once beforehand, so
    ''' those write-backs cannot affect later bit tests. The key scan keeps the last match, and a
    ''' code absent from keyCodes leaves ComboKeys on its previous item. The key code is looked up
    ''' for ComboInputs.SelectedIndex, which every caller passes as the index.
    ''' </summary>
    Private Sub setInputProperties(ByVal aInpIndex As Integer)
        Dim modifiervalue As Byte = 0
        Dim index As Integer
        If aInpIndex < 0 Then Exit Sub
        If CheckShiftMode.Checked Then
            modifiervalue = _keyValues(aInpIndex).modifierShiftMode
            For index = 0 To keyCodes.Count - 1
                If keyCodes(index).keyCode = _keyValues(ComboInputs.SelectedIndex).shiftKeyCode Then
                    ComboKeys.SelectedIndex = index
                End If
            Next
        Else
            modifiervalue = _keyValues(aInpIndex).modifierMode
            For index = 0 To keyCodes.Count - 1
                If keyCodes(index).keyCode = _keyValues(ComboInputs.SelectedIndex).keyCode Then
                    ComboKeys.SelectedIndex = index
                End If
            Next
        End If

        ' Each test maps one modifier bit to its check box: 1 LC, 2 LS, 4 LA, 8 LG, 16 RC, 32 RS,
        ' 64 RA, 128 RG. For example, 6 checks LS and LA only.
        If modifiervalue And 1 Then
            CheckLC.Checked = True
        Else
            CheckLC.Checked = False
        End If
        If modifiervalue And 2 Then
            CheckLS.Checked = True
        Else
            CheckLS.Checked = False
        End If
        If modifiervalue And 4 Then
            CheckLA.Checked = True
        Else
            CheckLA.Checked = False
        End If
        If modifiervalue And 8 Then
            CheckLG.Checked = True
        Else
            CheckLG.Checked = False
        End If
        If modifiervalue And 16 Then
            CheckRC.Checked = True
        Else
            CheckRC.Checked = False
        End If
        If modifiervalue And 32 Then
            CheckRS.Checked = True
        Else
            CheckRS.Checked = False
        End If
        If modifiervalue And 64 Then
            CheckRA.Checked = True
        Else
            CheckRA.Checked = False
        End If
        If modifiervalue And 128 Then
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

    ''' <summary>
    ''' Also fires during load, when ComboInputs is set to 0.
    ''' </summary>
    Private Sub ComboInputs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboInputs.SelectedIndexChanged
        setInputProperties(ComboInputs.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Stores the chosen key code in the selected input's shifted or normal code. keyCodes is
    ''' indexed by the combo index because both lists share one order.
    ''' </summary>
    Private Sub ComboKeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboKeys.SelectedIndexChanged
        Dim aInpIndex As Integer = ComboInputs.SelectedIndex
        If aInpIndex < 0 Then Exit Sub
        If CheckShiftMode.Checked Then
            _keyValues(aInpIndex).shiftKeyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        Else
            _keyValues(aInpIndex).keyCode = keyCodes(ComboKeys.SelectedIndex).keyCode
        End If


    End Sub


    ''' <summary>
    ''' Returns True when no byte is nonzero, which includes an empty array.
    ''' </summary>
    Private Function ArrayZeroed(ByVal data() As Byte) As Boolean

        For Each item As Byte In data
            If item <> 0 Then
                Return False
            End If
        Next
        Return True

    End Function

End Class
