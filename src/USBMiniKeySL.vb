Imports HidLibrary
Imports LibUsbDotNet

Public Class USBMiniKeySL

#Region "Attributes"
    Protected Friend _myDev As HidDevice = Nothing
    Protected Friend _myDevWrapped As UsbDevice = Nothing
    ''' <summary>
    ''' Upper bound 4 * 3 = 12 gives 13 slots, indices 0 to 12, one per key.
    ''' </summary>
    Protected Friend _keyValues(4 * 3) As keyValue
#End Region

#Region "Constructors"
    Sub New()

    End Sub
    Sub New(ByRef aHidDevice As HidDevice)
        _myDev = aHidDevice
    End Sub
#End Region

    Default ReadOnly Property getKey(ByVal keyNumber As Integer) As keyValue
        Get
            Dim rval As keyValue
            ' Indices above 12 return a new empty keyValue instead of throwing; a negative index
            ' still throws.
            If keyNumber > UBound(_keyValues) Then
                rval = New keyValue
            Else
                rval = _keyValues(keyNumber)
            End If
            Return rval
        End Get
    End Property
    ReadOnly Property keyValues()
        Get
            ' This returns the cached array itself, so changes by the caller alter the stored
            ' keys.
            Return _keyValues
        End Get
    End Property


    ''' <summary>
    ''' Requests the 13 keys of the electronic puzzle piece. After receiving them they are stored in the keyvalue field of the 
    ''' class for later use. The user of this class can get them by using the getKey property.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function readKeys() As Boolean
        If IsNothing(_myDev) Then Return False

        Try
            If Not _myDev.IsOpen Then
                _myDev.OpenDevice()
            End If
            Dim rtn As HidDeviceData
            Dim Buffer() As Byte
            For i = 0 To UBound(_keyValues)
                ' Upper bound 32 makes a 33-byte report; byte 0 is the report ID.
                Buffer = New Byte(4 * 8) {}
                Buffer(0) = 0
                Buffer(1) = 6
                Buffer(2) = CType(i, Byte)

                If Not _myDev.Write(Buffer) Then
                    Return False
                End If

                ' Waits up to 200 ms for the reply. A failure stops the loop, leaving keys already
                ' read updated.
                rtn = _myDev.Read(200)
                If rtn.Status <> HidDeviceData.ReadStatus.Success Then Return False

                ' The reply carries the modifier in byte 3 and the key code in byte 4, the same
                ' places writeKey uses.
                _keyValues(i) = New keyValue(rtn.Data(3), rtn.Data(4))

            Next
        Catch ex As Exception
            Return False
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Function which sends a send key packet to the currently connected usbMiniKey_sl device.
    ''' </summary>
    ''' <param name="keyPosition">The index number of the key. 0-12 allowed.</param>
    ''' <param name="keyV">The new key value object to be written</param>
    ''' <returns>Boolean value whether the operation was successful</returns>
    ''' <remarks></remarks>
    Function writeKey(ByVal keyPosition As Integer, keyV As keyValue) As Boolean
        Try
            If IsNothing(_myDev) Then Return False
            If keyPosition > UBound(keyValues) Then Return False

            If Not _myDev.IsOpen Then _myDev.OpenDevice()

            Dim Buffer() As Byte = New Byte(4 * 8) {}
            Buffer(0) = 0
            Buffer(1) = 5
            Buffer(2) = CType(keyPosition, Byte)
            Buffer(3) = keyV._modifierMode
            Buffer(4) = keyV.keyCode

            If Not _myDev.Write(Buffer) Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Close Device now
    Public Sub Close()
        If IsNothing(_myDev) Then Exit Sub
        If _myDev.IsOpen Then _myDev.CloseDevice()
    End Sub
End Class
