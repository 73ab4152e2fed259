' Form that lets a user enable four axes and pick a POV remap mode on a USBPS3-wrapped HID device,
' then write these settings, reread them or restore factory defaults. The host calls initialize
' with the HID device and then startRefreshingDevice, which opens the device and fills the
' controls through showDeviceCurrentInfo. stopRefreshingDevice closes and disposes both the device
' and the view. Each button edits or reloads the USBPS3 object's fields and then redraws the
' controls from them.
Imports HidLibrary
Public Class USBPS3View
	Protected Friend _myDev As USBPS3

	Private Const keycount As Integer = 13   ' 0 - F1 a F12

	Private keyCodes As New ArrayList
	Private ComboArray As New ArrayList

	Private _firstDeviceData As Boolean

	Private _artWorkOptions As MediaOptions


	Private Sub USBPS3View_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Me.ChkAxe1.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc1"))	 'Eje X
		Me.ChkAxe2.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc2"))	 'Eje Y
		Me.ChkAxe3.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc3"))	 'Eje Z
		Me.ChkAxe4.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc6"))	 'Eje rZ
		' Items are added in POVMappingModes order so that a list index equals a mode value, which
		' showDeviceCurrentInfo and ComboBox1_SelectedIndexChanged rely on.
		Me.ComboBox1.Items.Add(String.Format(Form1.lenguageDictionary("USBPS3POVRemapNone")))
		Me.ComboBox1.Items.Add(String.Format(Form1.lenguageDictionary("USBPS3POVRemapLeft")))
		Me.ComboBox1.Items.Add(String.Format(Form1.lenguageDictionary("USBPS3POVRemapRight")))
	End Sub
	Public Sub initialize(ByRef objectWatched As HidDevice)
		If Not IsNothing(objectWatched) Then
			' The device is closed before it is wrapped; the USBPS3 methods reopen it when they
			' need it.
			If objectWatched.IsOpen Then
				objectWatched.CloseDevice()
			End If
		End If
		Me._myDev = New USBPS3(objectWatched)

		Me.Visible = True

	End Sub

	Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
		Me._artWorkOptions = artWorkOptions
		If IsNothing(_myDev._myDev) Then
			Return
		End If

		If _myDev._myDev.IsOpen = False Then
			_myDev._myDev.OpenDevice()
		End If
		_firstDeviceData = True
		showDeviceCurrentInfo()

	End Sub

	Public Sub stopRefreshingDevice()
		If Not IsNothing(_myDev._myDev) Then
			If _myDev._myDev.IsOpen Then
				_myDev._myDev.CloseDevice()
			End If

			_myDev._myDev.Dispose()
		End If

		Try
			' Errors from closing the media player are swallowed so that the view is still
			' disposed.
			Me._artWorkOptions.getWMP().close()
		Catch ex As Exception

		End Try

		Dispose()

	End Sub

	Public Function getDevice() As HidDevice
		Return Me._myDev._myDev
	End Function

	Public Sub showDeviceCurrentInfo()
		If IsNothing(_myDev) Then
			Return
		End If

		' A failed read only shows a message; the controls below are still set from whatever the
		' fields held before.
		If Not _myDev.readAxesInfo() Then
			MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, _
				   String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
		End If
		If Not _myDev.readConfig2() Then
			MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, _
				   String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
		End If

		' The check boxes map to the 1-based axes 2, 3, 7 and 8; axes 1, 4, 5 and 6 have no
		' control.
		ChkAxe1.Checked = _myDev.getAxeEnabled(2)
		ChkAxe2.Checked = _myDev.getAxeEnabled(3)
		ChkAxe3.Checked = _myDev.getAxeEnabled(7)
		ChkAxe4.Checked = _myDev.getAxeEnabled(8)
		' Setting the index raises ComboBox1_SelectedIndexChanged, which stores the same mode back
		' into the device object.
		ComboBox1.SelectedIndex = _myDev.getPOVRemap()


	End Sub

	Private Sub getKeyCodes()
		Dim bit As Integer
		' Obtengo los códigos y nombres de las teclas
		Dim newkey As keyValue
		' Takes the eight modifier bits 1 through 128 first, then every plain code from 0 to 255,
		' dropping entries whose keyString is Nothing.
		For bit = 0 To 7
			newkey = New keyValue
			newkey.modifierMode = 1
			newkey.keyCode = Math.Pow(2, bit)

			If newkey.keyString <> Nothing Then
				Me.keyCodes.Add(newkey)
			End If
		Next
		For bit = 0 To 255
			newkey = New keyValue
			newkey.modifierMode = 0
			newkey.keyCode = bit

			If newkey.keyString <> Nothing Then
				Me.keyCodes.Add(newkey)
			End If
		Next

	End Sub
	Private Sub populateComboBox(ByRef comboBox As ComboBox)
		For Each tecla As keyValue In keyCodes
			comboBox.Items.Add(tecla.keyString)
		Next

		If comboBox.Items.Count > 0 Then
			comboBox.SelectedIndex = 0
		End If
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		' Builds a full mask: axes 1, 4, 5 and 6 are always cleared and the rest follow the check
		' boxes.
		Try
			'Existe realmente el EJE X???
			_myDev.setAxeEnabled(1, False)
			_myDev.setAxeEnabled(2, ChkAxe1.Checked)
			_myDev.setAxeEnabled(3, ChkAxe2.Checked)
			'Existe realmente el EJE Y???
			_myDev.setAxeEnabled(4, False)
			_myDev.setAxeEnabled(5, False)
			_myDev.setAxeEnabled(6, False)
			_myDev.setAxeEnabled(7, ChkAxe3.Checked)
			_myDev.setAxeEnabled(8, ChkAxe4.Checked)
			' The Booleans these calls return are not used here, and the Catch below reacts only
			' to exceptions; showDeviceCurrentInfo repeats the two reads.
			_myDev.writeAxesInfo()
			_myDev.writeConfig2()

			_myDev.readAxesInfo()
			_myDev.readConfig2()

			showDeviceCurrentInfo()
		Catch ex As Exception
			MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, _
				   String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
		End Try
	End Sub


	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		Dim ret As MsgBoxResult
		ret = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, _
   String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
		' Any answer other than Cancel goes ahead with the reset.
		If ret = MsgBoxResult.Cancel Then
			Return
		End If
		Try
			' The reset writes all axes enabled, zero values and no POV remap; the rereads below
			' redraw the controls from the device.
			_myDev.RestoreFactorySettings()
		Catch ex As Exception
			MsgBox(String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoText")), MsgBoxStyle.Critical, _
					   String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoTitle")))
		End Try

		Try
			_myDev.readAxesInfo()
			showDeviceCurrentInfo()
		Catch ex As Exception
			MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, _
				   String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
		End Try
	End Sub

	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
		Try
			_myDev.readAxesInfo()
			showDeviceCurrentInfo()
		Catch ex As Exception
			MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, _
				   String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
		End Try

	End Sub

	Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
		' Stored locally only; the mode reaches the device when Button1 calls writeConfig2.
		_myDev._povMapping = Me.ComboBox1.SelectedIndex
	End Sub
End Class
