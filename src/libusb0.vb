''' <summary>
''' Declares libusb0 constants, descriptor structures and a few native entry points from
''' libusb0.dll, and installs the libusb filter driver for a device. LibUSBInstallFilter runs in a
''' fixed order: it confirms with the user, picks an installer folder from the machine's processor
''' architecture, runs the elevated filter installer and waits for it, and restarts the device with
''' devcon. It then copies the DLL and driver into the system directory if they are absent and
''' schedules a delayed relaunch of the application. The Declare entry points need libusb0.dll to be
''' found when they are first called.
''' </summary>
Module libusb0
    Public Const LIBUSB_PATH_MAX = 512
    Public Const USB_CLASS_PER_INTERFACE = 0
    Public Const USB_CLASS_AUDIO = 1
    Public Const USB_CLASS_COMM = 2
    Public Const USB_CLASS_HID = 3
    Public Const USB_CLASS_PRINTER = 7
    Public Const USB_CLASS_MASS_STORAGE = 8
    Public Const USB_CLASS_HUB = 9
    Public Const USB_CLASS_DATA = 10
    Public Const USB_CLASS_VENDOR_SPEC = 255
    Public Const USB_DT_DEVICE = 1
    Public Const USB_DT_CONFIG = 2
    Public Const USB_DT_STRING = 3
    Public Const USB_DT_INTERFACE = 4
    Public Const USB_DT_ENDPOINT = 5
    Public Const USB_DT_HID = 33
    Public Const USB_DT_REPORT = 34
    Public Const USB_DT_PHYSICAL = 35
    Public Const USB_DT_HUB = 41
    ''' <summary>
    ''' Byte counts of the standard descriptors; 18 matches UsbDeviceDescriptor (ten Bytes plus four
    ''' UShorts), and the audio endpoint size 9 is the plain 7 plus bRefresh and bSynchAddress.
    ''' </summary>
    Public Const USB_DT_DEVICE_SIZE = 18
    Public Const USB_DT_CONFIG_SIZE = 9
    Public Const USB_DT_INTERFACE_SIZE = 9
    Public Const USB_DT_ENDPOINT_SIZE = 7
    Public Const USB_DT_ENDPOINT_AUDIO_SIZE = 9
    Public Const USB_DT_HUB_NONVAR_SIZE = 7
    ''' <summary>
    ''' Masks for bEndpointAddress (15 keeps the endpoint number, 128 the direction bit) and, for
    ''' TYPE_MASK, for bmAttributes; e.g. address &amp;H81 gives endpoint 1 with direction IN, and
    ''' attributes 2 And 3 gives USB_ENDPOINT_TYPE_BULK.
    ''' </summary>
    Public Const USB_ENDPOINT_ADDRESS_MASK = 15
    Public Const USB_ENDPOINT_DIR_MASK = 128
    Public Const USB_ENDPOINT_TYPE_MASK = 3
    Public Const USB_ENDPOINT_TYPE_CONTROL = 0
    Public Const USB_ENDPOINT_TYPE_ISOCHRONOUS = 1
    Public Const USB_ENDPOINT_TYPE_BULK = 2
    Public Const USB_ENDPOINT_TYPE_INTERRUPT = 3
    Public Const USB_MAXALTSETTING = 128
    Public Const USB_MAXCONFIG = 8
    Public Const USB_REQ_GET_STATUS = 0
    Public Const USB_REQ_CLEAR_FEATURE = 1
    Public Const USB_REQ_SET_FEATURE = 3
    Public Const USB_REQ_SET_ADDRESS = 5
    Public Const USB_REQ_GET_DESCRIPTOR = 6
    Public Const USB_REQ_SET_DESCRIPTOR = 7
    Public Const USB_REQ_GET_CONFIGURATION = 8
    Public Const USB_REQ_SET_CONFIGURATION = 9
    Public Const USB_REQ_GET_INTERFACE = 10
    Public Const USB_REQ_SET_INTERFACE = 11
    Public Const USB_REQ_SYNCH_FRAME = 12
    ''' <summary>
    ''' Request-type values sit in bits 5-6 of bmRequestType and are ORed with a direction and
    ''' recipient, e.g. USB_ENDPOINT_IN (&amp;H80) Or USB_TYPE_VENDOR (64) Or USB_RECIP_DEVICE (0)
    ''' gives 192 for a vendor read addressed to the device.
    ''' </summary>
    Public Const USB_TYPE_STANDARD = (0 << 5)
    Public Const USB_TYPE_CLASS = (1 << 5)
    Public Const USB_TYPE_VENDOR = (2 << 5)
    Public Const USB_TYPE_RESERVED = (3 << 5)
    Public Const USB_RECIP_DEVICE = 0
    Public Const USB_RECIP_INTERFACE = 1
    Public Const USB_RECIP_ENDPOINT = 2
    Public Const USB_RECIP_OTHER = 3
    Public Const USB_ENDPOINT_IN = &H80
    Public Const USB_ENDPOINT_OUT = &H0
    Public Const USB_ERROR_BEGIN = 500000
    Public Const USB_MAXENDPOINTS = 32
    Public Const USB_MAXINTERFACES = 32
    Public Structure UsbDeviceDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim bcdUSB As UShort
        Dim bDeviceClass As Byte
        Dim bDeviceSubClass As Byte
        Dim bDeviceProtocol As Byte
        Dim bMaxPacketSize0 As Byte
        Dim idVendor As UShort
        Dim idProduct As UShort
        Dim bcdDevice As UShort
        Dim iManufacturer As Byte
        Dim iProduct As Byte
        Dim iSerialNumber As Byte
        Dim bNumConfigurations As Byte
    End Structure

    ''' <summary>
    ''' The first six fields make up the 7-byte standard endpoint descriptor, and bRefresh and
    ''' bSynchAddress add the two extra bytes of the audio form.
    ''' </summary>
    Public Structure UsbEndPointDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim bEndpointAddress As Byte
        Dim bmAttributes As Byte
        Dim wMaxPacketSize As UShort
        Dim bInterval As Byte
        Dim bRefresh As Byte
        Dim bSynchAddress As Byte
    End Structure

    Public Structure UsbInterfaceDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim bInterfaceNumber As Byte
        Dim bAlternateSetting As Byte
        Dim bNumEndpoints As Byte
        Dim bInterfaceClass As Byte
        Dim bInterfaceSubClass As Byte
        Dim bInterfaceProtocol As Byte
        Dim iInterface As Byte
    End Structure

    Public Structure UsbConfigDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim wTotalLength As UShort
        Dim bNumInterfaces As Byte
        Dim bConfigurationValue As Byte
        Dim iConfiguration As Byte
        Dim bmAttributes As Byte
        Dim MaxPower As Byte
    End Structure

    Public Structure UsbVersion
        Dim dll_major As Long
        Dim dll_minor As Long
        Dim dll_micro As Long
        Dim dll_nano As Long
        Dim driver_major As Long
        Dim driver_minor As Long
        Dim driver_micro As Long
        Dim driver_nano As Long
    End Structure

    Public Structure UsbDescriptorHeader
        Dim bLength As Byte
        Dim bDescriptorType As Byte
    End Structure

    Public Structure UsbStringDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim wData As Long
    End Structure

    Public Structure UsbHIDDescriptor
        Dim bLength As Byte
        Dim bDescriptorType As Byte
        Dim bcdHID As UShort
        Dim bCountryCode As Byte
        Dim bNumDescriptors As Byte
    End Structure

    ''' <summary>
    ''' Setup fields of a control transfer: bRequestType is built from the USB_ENDPOINT_*,
    ''' USB_TYPE_* and USB_RECIP_* constants, and bRequest takes one of the USB_REQ_* codes.
    ''' </summary>
    Public Structure UsbCtrlSetup
        Dim bRequestType As Byte
        Dim bRequest As Byte
        Dim wValue As Integer
        Dim wIndex As Integer
        Dim wLength As Integer
    End Structure

    'Initialization Functions################################################
    Public Declare Function usb_init Lib "libusb0.dll" Alias "usb_init" () As Boolean '//Initialize the USB interface (Win specific)
    ''' <summary>
    ''' These bind to libusb0.dll exports by name, and the DLL is only located when one of them is
    ''' first called, so the calls depend on the DLL being findable at that moment.
    ''' </summary>
    Public Declare Unicode Function usb_set_debug Lib "libusb0.dll" Alias "usb_set_debug" (ByVal level As Integer) As Boolean

    ''' <summary>
    ''' Takes an unmanaged device pointer and returns an unmanaged handle, both carried as IntPtr.
    ''' </summary>
    Public Declare Unicode Function usb_open Lib "libusb0.dll" Alias "usb_open" (ByVal dev As IntPtr) As IntPtr


    ''' <summary>
    ''' Returns False only when an exception is caught, because declining the prompt or an unknown
    ''' architecture ends the whole application instead of returning. devicePath is used twice:
    ''' verbatim after USB\ for the installer, and with each '.' turned into '&amp;' as a devcon
    ''' wildcard. True means a relaunch has been scheduled.
    ''' </summary>
    Public Function LibUSBInstallFilter(ByVal devicePath As String) As Boolean
        ' 1.- Debemos saber si estamos en 64 o 32 bits
        Dim installerPath As String = ""
        Dim processorArchitecture As String = ""
        Dim systemDescription As String = ""
        ' Any result other than OK, including closing the box, ends the application at once.
        If MessageBox.Show("La instalación de la librería y filtro LibUSB es necesaria para configurar este producto. ¿Procedo a intentar instalarlos?", "Prerequisito necesario", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.OK Then

            End
        End If
        Try
            ' Read from the machine-wide environment rather than the process one, so the value is
            ' the one stored for the machine and not one adjusted for the running process.
            processorArchitecture = System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)
            Select Case (processorArchitecture)
                Case "AMD64"
                    ' These relative paths, like the devcon and FileCopy paths below, resolve
                    ' against the current working directory, so the libusb and devcon folders must
                    ' sit under the directory the process was started in.
                    installerPath = ".\libusb\amd64\"
                Case "IA64"
                    installerPath = ".\libusb\ia64\"
                Case "x86"
                    installerPath = ".\libusb\x86\"
                Case Else
                    MessageBox.Show(String.Format("Unknown Processor Architecture: ""{0}""", System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)), "Unknown Architecture", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
            End Select

            '2.- Ejecutamos el instalador de libusb
            Dim processStartInfo As New ProcessStartInfo()

            With processStartInfo
                ' Shell execution is needed for the runas verb, which asks Windows for elevation;
                ' declining that prompt makes Process.Start throw, which lands in the Catch and
                ' returns False.
                .UseShellExecute = True
                .FileName = installerPath + "install-filter-win"
                .WindowStyle = ProcessWindowStyle.Normal
                .Verb = "runas"
                ' E.g. devicePath "VID_1234.PID_ABCD" gives install
                ' --device=USB\VID_1234.PID_ABCD, passed unchanged.
                .Arguments = "install --device=USB\" + devicePath
            End With
            Dim installerProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(processStartInfo)
            ' Blocks the calling thread until the installer exits, so devcon only runs after the
            ' filter is installed.
            installerProcess.WaitForExit()
            installerProcess.Dispose()

            '3.- Reiniciamos el device. 
            ' En el caso de 64bits win8 tenemos que usar un par de llamadas diferentes.
            ' Token del comando arranca bien. Ejemplo: devcon restart *VID_<vid, tal cual>&PID_<pid, tal cual>*
            If (System.Environment.Is64BitOperatingSystem) Then
                ' "VID_1234.PID_ABCD" becomes restart *VID_1234&PID_ABCD*. devcon is not waited
                ' for; Dispose only releases the Process object and leaves devcon running. Every
                ' 64-bit OS, whatever its architecture, uses the binary in devcon\ia64.
                Dim devconProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(".\devcon\ia64\devcon.exe", "restart *" + devicePath.Replace(".", "&") + "*")
                devconProcess?.Dispose()
                ' This is set after devcon is started here but before it in the 32-bit branch, so
                ' only a failing 64-bit devcon start leaves the error title without a system
                ' description.
                systemDescription = processorArchitecture + " 64 bit system"
            Else
                systemDescription = processorArchitecture + " 32 bit system"
                Dim devconProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(".\devcon\i386\devcon.exe", "restart *" + devicePath.Replace(".", "&") + "*")
                devconProcess?.Dispose()
            End If


            '4.- Movemos al directorio del sistema los archivitos libusb0.dll y libusb0.sys
            '"libusb0.sys" debe estar en "%SystemRoot%\System32\Drivers\libusb0.sys"
            '"libusb0.dll" debe estar en %SystemRoot%\System32\libusb0.dll. for 32-bit Windows or %SystemRoot%\SysWOW64\libusb0. dll for 64-bit Windows
            Select Case (processorArchitecture)
                ' IA64 copies nothing; only AMD64 and x86 get the DLL and driver.
                Case "IA64"
                Case "AMD64" ' Si no existe lo copiamos la librería y driver.
                    ' Copies only when the target is absent, so an existing libusb0.dll or
                    ' libusb0.sys is never overwritten; a failing FileCopy, e.g. for lack of write
                    ' rights, throws into the Catch.
                    If (Not System.IO.File.Exists(System.Environment.SystemDirectory + "\libusb0.dll")) Then
                        FileCopy(installerPath + "libusb0.dll", System.Environment.SystemDirectory + "\libusb0.dll")
                    End If
                    If (Not System.IO.File.Exists(System.Environment.SystemDirectory + "\drivers\libusb0.sys")) Then
                        FileCopy(installerPath + "libusb0.sys", System.Environment.SystemDirectory + "\drivers\libusb0.sys")
                    End If
                Case "x86"
                    ' Windows x86
                    If (Not System.IO.File.Exists(System.Environment.SystemDirectory + "\libusb0.dll")) Then ' Entoces copiamos, el x86 tiene un nombre distinto y en System32
                        ' The x86 package ships its DLL as libusb0_x86.dll, which is renamed to
                        ' libusb0.dll on copy so the Declare statements find it under that name.
                        FileCopy(installerPath + "libusb0_x86.dll", System.Environment.SystemDirectory + "\libusb0.dll")
                    End If
                    If (Not System.IO.File.Exists(System.Environment.SystemDirectory + "\drivers\libusb0.sys")) Then
                        FileCopy(installerPath + "libusb0.sys", System.Environment.SystemDirectory + "\drivers\libusb0.sys")
                    End If
                Case Else
                    MessageBox.Show(String.Format("Unknown Processor Architecture: ""{0}""", System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)), "Unknown Architecture", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
            End Select

        Catch ex As Exception
            ' systemDescription stays empty if the failure happens before the devcon step. The title
            ' then ends right after "System is: ".
            MessageBox.Show(String.Format("Error al intentar lanzar instalador LibUsb." + vbCrLf + "Descripción: {0}", ex.Message), "Error lanzando ""install-filter-win.exe"" System is: " + systemDescription, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After an exception the relaunch below is skipped.
            Return False
        End Try

        '5.- Esperamos hasta que termina y relanzamos el programa
        Process.Start("cmd", "/k timeout /t 16 /nobreak & start """" """ + Application.ExecutablePath + """ & exit")?.Dispose()
        Return True
    End Function

End Module
