''' <summary>
''' Keeps a cache of 13 key entries for one HID device and moves them to and from it through 33-byte
''' output reports. readKeys fills the cache by querying each index in turn, and writeKey sends one
''' entry; both open the device on first use. The default property reads only the cache, so it shows
''' device values only after readKeys succeeds.
''' </summary>
Public Class USBRockIt
    Protected Friend _myDev As HidLibrary.HidDevice = Nothing
    Protected Friend _myDevWrapped As LibUsbDotNet.UsbDevice = Nothing

    Public Sub New()

    End Sub

    Public Sub New(ByRef aHidDevice As HidLibrary.HidDevice)
        Me._myDev = aHidDevice
    End Sub

    ''' <summary>
    ''' Indices 0 to 12; entries stay Nothing until readKeys fills them.
    ''' </summary>
    Protected Friend _keyValues(12) As keyValue
    Default Public ReadOnly Property getKey(keyNumber As Integer) As keyValue
        Get
            ' An index above 12 gives an empty keyValue instead of an error.
            If keyNumber > UBound(_keyValues) Then Return New keyValue
            Return _keyValues(keyNumber)
        End Get
    End Property
    Public ReadOnly Property keyValues
        Get
            Return _keyValues
        End Get
    End Property
    Public Function readKeys() As Boolean
        If IsNothing(_myDev) Then Return False
        Try

            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            Dim repDat As HidLibrary.HidDeviceData
            For i As Integer = 0 To UBound(_keyValues)
                ' Byte 0 is the report ID, byte 1 the request code and byte 2 the key index.
                Dim toWrite(32) As Byte
                toWrite(0) = &H0
                toWrite(1) = &H6
                toWrite(2) = CByte(i)

                If Not _myDev.Write(toWrite) Then Return False
                ' Waits up to 200 ms; reply bytes 3 and 4 become the entry.
                repDat = _myDev.Read(200)
                If repDat.Status <> HidLibrary.HidDeviceData.ReadStatus.Success Then Return False
                _keyValues(i) = New keyValue(repDat.Data(3), repDat.Data(4))
            Next
        Catch ex As Exception
            ' A failure partway leaves earlier entries already updated.
            Return False
        End Try
        Return True
    End Function
    Public Function writeKey(keyPosition As Integer, keyV As keyValue) As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If keyPosition > UBound(keyValues) Then Return False
            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            Dim toWrite(32) As Byte
            toWrite(0) = &H0
            toWrite(1) = &H5
            toWrite(2) = CByte(keyPosition)
            toWrite(3) = keyV._modifierMode
            toWrite(4) = keyV.keyCode

            ' No reply is read and the cache is unchanged, so readKeys is needed to see the new
            ' value.
            If Not _myDev.Write(toWrite) Then Return False

        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    Public Sub Close()
        If IsNothing(_myDev) Then Return
        If _myDev.IsOpen Then _myDev.CloseDevice()
    End Sub
End Class
