' Declares P/Invoke signatures from hid.dll and kernel32.dll, together with the Win32 structures
' and flag enums passed to them. CreateFile opens a device path and returns a SafeFileHandle.
' HidD_GetSerialNumberString has two overloads, one taking that wrapper and one taking a raw
' IntPtr, while CancelIoEx and CloseHandle take only raw handles. Every import sets SetLastError,
' so after a failure Marshal.GetLastWin32Error reports the Win32 error code. The enum values are
' the Win32 constants, meant to be combined with Or.
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices

Module importdll

    ' contains HID functions, structs etc...
    ' Windows 2k/XP HID functions import from hid.dll.

    <DllImport("hid.dll", _
        EntryPoint:="HidD_GetSerialNumberString", _
        SetLastError:=True, _
        CharSet:=CharSet.Unicode)> _
    Public Function HidD_GetSerialNumberString( _
        ByVal hidDeviceObject As SafeFileHandle, _
        ByVal lpReportBuffer As Byte(), _
        ByVal reportBufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Uses the same entry point as the overload above but takes a raw handle. The serial number
    ''' arrives as UTF-16 text in the byte buffer, and the length passed is the buffer's size in
    ''' bytes.
    ''' </summary>
    <DllImport("hid.dll", _
        EntryPoint:="HidD_GetSerialNumberString", _
        SetLastError:=True, _
        CharSet:=CharSet.Unicode)> _
    Public Function HidD_GetSerialNumberString( _
        ByVal hidDeviceObject As IntPtr, _
        ByVal lpReportBuffer As Byte(), _
        ByVal reportBufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Sequential layout of three 32-bit fields, 12 bytes in all, matching the native structure.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure STORAGE_DEVICE_NUMBER
        Friend DeviceType As Int32
        Friend DeviceNumber As Int32
        Friend PartitionNumber As Int32
    End Structure

    ''' <summary>
    ''' On failure the SafeFileHandle is returned with IsInvalid True; CharSet.Auto binds to the
    ''' Unicode CreateFileW on Windows NT systems.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As EFileAccess, ByVal dwShareMode As EFileShare, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As ECreationDisposition, ByVal dwFlagsAndAttributes As EFileAttributes, ByVal hTemplateFile As IntPtr) As SafeFileHandle
    End Function

    ''' <summary>
    ''' ExactSpelling stops the lookup of A or W suffixed names, which this function does not have.
    ''' Passing IntPtr.Zero for lpOverlapped cancels every pending I/O on the handle.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto, ExactSpelling:=True)> _
    Friend Function CancelIoEx(ByVal hFile As IntPtr, ByVal lpOverlapped As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Only for raw handles: a handle owned by a SafeFileHandle is closed by that wrapper when it
    ''' is disposed.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto, ExactSpelling:=True)> _
    Friend Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' nLength must be set to Marshal.SizeOf of this structure before use.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SECURITY_ATTRIBUTES
        Public nLength As Integer
        Public lpSecurityDescriptor As IntPtr
        Public bInheritHandle As Boolean
    End Structure

    Friend Enum ECreationDisposition
        CREATE_NEW = 1
        CREATE_ALWAYS = 2
        OPEN_EXISTING = 3
        OPEN_ALWAYS = 4
        TRUNCATE_EXISTING = 5
    End Enum

    ''' <summary>
    ''' GENERIC_READ and GENERIC_WRITE are the high bits and combine to &amp;HC0000000. NONE asks
    ''' for no data access, which still allows device attribute queries.
    ''' </summary>
    Public Enum EFileAccess
        NONE = 0

        '
        ' Standart Section
        '
        DELETE = &H10000
        READ_CONTROL = &H20000
        WRITE_DAC = &H40000
        WRITE_OWNER = &H80000
        SYNCHRONIZE = &H100000

        STANDARD_RIGHTS_REQUIRED = &HF0000

        ''' <summary>
        ''' READ_CONTROL and these three standard rights all share &amp;H20000, so they are aliases
        ''' of one another.
        ''' </summary>
        STANDARD_RIGHTS_READ = &H20000
        STANDARD_RIGHTS_WRITE = &H20000
        STANDARD_RIGHTS_EXECUTE = &H20000

        STANDARD_RIGHTS_ALL = &H1F0000

        SPECIFIC_RIGHTS_ALL = &HFFFF

        ACCESS_SYSTEM_SECURITY = &H1000000

        MAXIMUM_ALLOWED = &H2000000

        '
        ' Generic Section
        '
        GENERIC_READ = &H80000000
        GENERIC_WRITE = &H40000000
        GENERIC_EXECUTE = &H20000000
        GENERIC_ALL = &H10000000

    End Enum


    ''' <summary>
    ''' Attribute bits stay at &amp;H10000 and below, while FILE_FLAG_ bits start at &amp;H100000,
    ''' so the two never overlap in dwFlagsAndAttributes.
    ''' </summary>
    Friend Enum EFileAttributes

        FILE_ATTRIBUTE_READONLY = &H1
        FILE_ATTRIBUTE_HIDDEN = &H2
        FILE_ATTRIBUTE_SYSTEM = &H4
        FILE_ATTRIBUTE_DIRECTORY = &H10
        FILE_ATTRIBUTE_ARCHIVE = &H20
        FILE_ATTRIBUTE_DEVICE = &H40
        FILE_ATTRIBUTE_NORMAL = &H80
        FILE_ATTRIBUTE_TEMPORARY = &H100
        FILE_ATTRIBUTE_SPARSE_FILE = &H200
        FILE_ATTRIBUTE_REPARSE_POINT = &H400
        FILE_ATTRIBUTE_COMPRESSED = &H800
        FILE_ATTRIBUTE_OFFLINE = &H1000
        FILE_ATTRIBUTE_NOT_CONTENT_INDEXED = &H2000
        FILE_ATTRIBUTE_ENCRYPTED = &H4000
        FILE_ATTRIBUTE_VIRTUAL = &H10000

        FILE_FLAG_BACKUP_SEMANTICS = &H2000000
        FILE_FLAG_DELETE_ON_CLOSE = &H4000000
        FILE_FLAG_NO_BUFFERING = &H20000000
        FILE_FLAG_OPEN_NO_RECALL = &H100000
        FILE_FLAG_OPEN_REPARSE_POINT = &H200000
        FILE_FLAG_OVERLAPPED = &H40000000
        FILE_FLAG_POSIX_SEMANTICS = &H1000000
        FILE_FLAG_RANDOM_ACCESS = &H10000000
        FILE_FLAG_SEQUENTIAL_SCAN = &H8000000
        FILE_FLAG_WRITE_THROUGH = &H80000000

    End Enum

    ''' <summary>
    ''' FILE_SHARE_READ Or FILE_SHARE_WRITE (3) lets other handles open the same device at the same
    ''' time; Read and Write are aliases.
    ''' </summary>
    Public Enum EFileShare
        FILE_SHARE_NONE = 0
        FILE_SHARE_READ = 1
        FILE_SHARE_WRITE = 2
        FILE_SHARE_DELETE = 4
        Read = FILE_SHARE_READ
        Write = FILE_SHARE_WRITE
    End Enum

    Public Enum EDeviceMode
        NonOverlapped = 0
        Overlapped = 1
    End Enum

End Module
