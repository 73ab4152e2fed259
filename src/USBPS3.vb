' Wraps one HID device and keeps a local copy of its axis settings and of a second configuration
' block. It moves them to and from the device in 33-byte output reports, where byte 1 selects the
' command. The read methods send a request, wait up to 200 ms for a reply and copy its bytes into
' the fields. The write methods pack the fields into a report and send it without waiting for an
' answer, so callers change the fields through the setters and then call a write method. Each read
' and write method opens the device itself if it is closed.
Imports HidLibrary
Public Class USBPS3
	Public Enum POVMappingModes
		REMAP_NONE = 0
		REMAP_LEFT_ANALOG
		REMAP_RIGHT_ANALOG
	End Enum

	Protected Friend _myDev As HidDevice = Nothing

	''' <summary>
	''' Bit mask with bit n-1 set when axis n is enabled (see setAxeEnabled), e.g. &amp;H06 enables
	''' axes 2 and 3; a factory reset sets &amp;HFF.
	''' </summary>
	Protected Friend _axes_disabled As Byte
	''' <summary>
	''' Nine slots indexed from 0; only slots 0 to 7 travel to and from the device, as report bytes
	''' 3 to 10.
	''' </summary>
	Protected Friend _disabled_values(8) As Byte

	Protected Friend _deviceDebouncingValue As Byte
	''' <summary>
	''' Holds a value from 0 to 2, carried in bits 2 and 3 of report byte 3.
	''' </summary>
	Protected Friend _povMapping As POVMappingModes


	Public Sub New()

	End Sub
	Public Sub New(ByRef aHidDevice As HidDevice)
		_myDev = aHidDevice
	End Sub

	''' <summary>
	''' The index goes straight into _disabled_values from 0, unlike the 1-based axis numbers of
	''' setAxeEnabled; an index past 8 throws.
	''' </summary>
	Default Public ReadOnly Property getAxeDisabledValue(ByVal axeNumber As Integer) As Byte
		Get
			Return _disabled_values(axeNumber)

		End Get
	End Property

	Public Sub setAxeEnabled(ByVal axeNumber As Integer, ByVal enabled As Boolean)
		If axeNumber > 8 Then
			Return
		End If

		' Axis numbers are 1-based: axis 3 gives 2^2 = 4. Clearing uses the inverted mask, 4 Xor
		' &HFF = &HFB, so the bits of the other axes stay as they are.
		Dim bitValue As Byte = Math.Pow(2, axeNumber - 1)
		If enabled Then
			_axes_disabled = _axes_disabled Or bitValue
		Else
			_axes_disabled = _axes_disabled And (bitValue Xor &HFF)
		End If
	End Sub

	Public Function getAxeEnabled(ByVal axeNumber As Integer) As Boolean
		If axeNumber > 8 Then
			Return False
		End If

		Dim bitValue As Byte = Math.Pow(2, axeNumber - 1)
		If (_axes_disabled And bitValue) Then
			Return True
		Else
			Return False
		End If

	End Function
	Public Sub [setDisabledValue](ByVal axeNumber As Integer, ByVal value As Byte)
		' The array holds nine slots, so indexes 0 to 8 are accepted and larger ones are silently
		' ignored.
		If axeNumber < _disabled_values.Count Then
			_disabled_values(axeNumber) = value
		End If
	End Sub

	Public ReadOnly Property disabledValues
		Get
			Return _disabled_values
		End Get
	End Property

	Public Function readAxesInfo() As Boolean
		If IsNothing(_myDev) Then
			Return False
		End If

		Try
			Dim sendBuffer(32) As Byte
			Dim receiveData As HidDeviceData
			If IsNothing(_myDev) Then
				Return False
			End If
			If _myDev.IsOpen = False Then
				_myDev.OpenDevice()
			End If

			sendBuffer(0) = 0	'Seguramente es el reporte
			sendBuffer(1) = &HF
			If Not _myDev.Write(sendBuffer) Then
				Return False
			End If
			' Waits up to 200 ms; a timeout gives a non-success status and the fields keep their
			' previous values.
			receiveData = _myDev.Read(200)
			If receiveData.Status <> HidDeviceData.ReadStatus.Success Then
				Return False
			End If

			' The reply layout mirrors writeAxesInfo: byte 2 is the axis mask and bytes 3 to 10
			' are the eight values.
			_axes_disabled = receiveData.Data(2)


			_disabled_values(0) = receiveData.Data(3)
			_disabled_values(1) = receiveData.Data(4)
			_disabled_values(2) = receiveData.Data(5)
			_disabled_values(3) = receiveData.Data(6)
			_disabled_values(4) = receiveData.Data(7)
			_disabled_values(5) = receiveData.Data(8)
			_disabled_values(6) = receiveData.Data(9)
			_disabled_values(7) = receiveData.Data(10)

		Catch ex As Exception
			Return False
		End Try

		Return True

	End Function

	Public Function readConfig2() As Boolean
		If IsNothing(_myDev) Then
			Return False
		End If

		Try
			Dim sendBuffer(32) As Byte
			Dim receiveData As HidDeviceData
			If IsNothing(_myDev) Then
				Return False
			End If
			If _myDev.IsOpen = False Then
				_myDev.OpenDevice()
			End If

			sendBuffer(0) = 0
			sendBuffer(1) = 4
			If Not _myDev.Write(sendBuffer) Then
				Return False
			End If
			receiveData = _myDev.Read(200)
			If receiveData.Status <> HidDeviceData.ReadStatus.Success Then
				Return False
			End If

			_deviceDebouncingValue = receiveData.Data(2)
			' The POV mode sits in bits 2-3 of byte 3: &H0B masks to &H08, and dividing by 4 gives
			' 2, REMAP_RIGHT_ANALOG.
			_povMapping = (receiveData.Data(3) And &HC) / 4

		Catch ex As Exception
			Return False
		End Try

		Return True
	End Function


	Public Function writeConfig2() As Boolean
		Try

			If IsNothing(_myDev) Then
				Return False
			End If
			If _myDev.IsOpen = False Then
				_myDev.OpenDevice()
			End If

			Dim sendBuffer(32) As Byte
			sendBuffer(0) = 0
			sendBuffer(1) = 3
			sendBuffer(2) = _deviceDebouncingValue
			' Shifts the mode back into bits 2-3, matching readConfig2; the other bits of byte 3
			' are sent as 0.
			sendBuffer(3) = _povMapping * 4

			If Not _myDev.Write(sendBuffer) Then
				Return False
			End If

		Catch ex As Exception
			Return False
		End Try

		Return True
	End Function
	Public Function writeAxesInfo() As Boolean
		Try

			If IsNothing(_myDev) Then
				Return False
			End If
			If _myDev.IsOpen = False Then
				_myDev.OpenDevice()
			End If

			Dim sendBuffer(32) As Byte
			sendBuffer(0) = 0	'Ni idea que es el iniciador hidcommand request_axes_info
			sendBuffer(1) = &HE	'Pero esto es el software request_axes_info
			sendBuffer(2) = _axes_disabled
			sendBuffer(3) = _disabled_values(0)
			sendBuffer(4) = _disabled_values(1)
			sendBuffer(5) = _disabled_values(2)
			sendBuffer(6) = _disabled_values(3)
			sendBuffer(7) = _disabled_values(4)
			sendBuffer(8) = _disabled_values(5)
			sendBuffer(9) = _disabled_values(6)
			sendBuffer(10) = _disabled_values(7)
			sendBuffer(11) = &HA1
			If Not _myDev.Write(sendBuffer) Then
				Return False
			End If

		Catch ex As Exception
			Return False
		End Try

		Return True


	End Function

	Public Sub Close()
		If IsNothing(_myDev) Then
			Return
		End If

		If _myDev.IsOpen Then
			_myDev.CloseDevice()
		End If
	End Sub

	Public Function RestoreFactorySettings() As Boolean
		If IsNothing(_myDev) Then
			Return False
		End If
		If _myDev.IsOpen = False Then
			_myDev.OpenDevice()
		End If

		' Enables all axes, turns POV remap off and zeroes the values; the debounce value is left
		' as it is and sent unchanged by writeConfig2.
		_axes_disabled = &HFF

		_povMapping = POVMappingModes.REMAP_NONE

		For i As Integer = 0 To _disabled_values.Length - 1
			_disabled_values(i) = 0
		Next

		' The config is written only if the axis report was sent, so a failure here leaves the
		' device config untouched.
		If writeAxesInfo() = False Then
			Return False
		End If

		Return writeConfig2()
	End Function

	Public Function getPOVRemap() As Integer
		' Returns the raw enum number, which the view uses directly as a combo box index.
		Return _povMapping
	End Function

End Class
