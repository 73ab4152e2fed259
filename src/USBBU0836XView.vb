' A user control that shows and edits one device's axis enable mask through a USBBU0836X wrapper.
' initialize wraps the HidDevice, and startRefreshingDevice opens it and fills the eight
' checkboxes. The three buttons save, restore factory settings or reload, and each ends with a
' fresh read. The checkboxes do not map to axes in order: ChkAxe4 to ChkAxe8 stand for axes 7, 8,
' 6, 4 and 5, so showDeviceCurrentInfo and Button1_Click must keep the same pairs.
' stopRefreshingDevice disposes both the device and the control, so it must be the last call.
Imports HidLibrary
Public Class USBBU0836XView
    Protected Friend _myDev As USBBU0836X
    Const keycount As Integer = 13
    ''' <summary>
    ''' Filled by getKeyCodes and copied into combo boxes by populateComboBox.
    ''' </summary>
    Dim keyCodes As New ArrayList
    Dim ComboArray As New ArrayList 'Array of combobox
    Private _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions

    Private Sub USBBU0836XView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ChkAxe1.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc4"))
        ChkAxe2.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc3"))
        ChkAxe3.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc2"))
        ChkAxe4.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc5"))
        ChkAxe5.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc8"))
        ChkAxe6.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc6"))
        ChkAxe7.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc7"))
        ChkAxe8.Text = String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogAxeDesc1"))
    End Sub

    Public Sub initialize(ByRef objectWatched As HidLibrary.HidDevice)
        ' The device is closed first, so the wrapper reopens it when it next needs it.
        If Not IsNothing(objectWatched) AndAlso objectWatched.IsOpen Then : objectWatched.CloseDevice() : End If
        _myDev = New USBBU0836X(objectWatched)
        Me.Visible = True
    End Sub
    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then : Return : End If
        If Not _myDev._myDev.IsOpen Then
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
            ' The HidDevice is disposed, so neither this view nor its wrapper can be used
            ' afterwards.
            _myDev._myDev.Dispose()
        End If

        Try
            ' Errors from closing the player, including options that were never set, are ignored
            ' so that disposal still runs.
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub
    Public Function getDevice() As HidDevice
        Return _myDev._myDev
    End Function
    Public Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then : Return : End If
        ' After a failed read the message is shown, but the checkboxes still load from the cached
        ' mask, which then holds the last good read or any local edits.
        If Not _myDev.readAxesInfo() Then : MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle"))) : End If
        ChkAxe1.Checked = _myDev.getAxeEnabled(1)
        ChkAxe2.Checked = _myDev.getAxeEnabled(2)
        ChkAxe3.Checked = _myDev.getAxeEnabled(3)
        ' ChkAxe4 shows axis 7, and Button1_Click uses the same checkbox-to-axis pairs.
        ChkAxe4.Checked = _myDev.getAxeEnabled(7)
        ChkAxe5.Checked = _myDev.getAxeEnabled(8)
        ChkAxe6.Checked = _myDev.getAxeEnabled(6)
        ChkAxe7.Checked = _myDev.getAxeEnabled(4)
        ChkAxe8.Checked = _myDev.getAxeEnabled(5)
    End Sub
    Private Sub getKeyCodes()
        Dim keyB As keyValue
        ' Modifier entries come first, with codes 1, 2, 4 … 128 (one bit each), and then every
        ' plain code from 0 to 255.
        For mod_cont As Integer = 0 To 7
            keyB = New keyValue
            keyB.modifierMode = 1
            keyB.keyCode = 2 ^ mod_cont
            ' VB string comparison treats "" as equal to Nothing, so only entries with non-empty
            ' text are kept.
            If keyB.keyString <> Nothing Then
                keyCodes.Add(keyB)
            End If
        Next
        For code As Integer = 0 To &HFF
            Dim key As New keyValue
            key.modifierMode = 0
            key.keyCode = code
            If key.keyString <> Nothing Then
                keyCodes.Add(key)
            End If
        Next
    End Sub
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        For Each key As keyValue In keyCodes
            comboBox.Items.Add(key.keyString)
        Next
        ' An empty list leaves the selection unset instead of throwing.
        If comboBox.Items.Count > 0 Then
            comboBox.SelectedIndex = 0
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            _myDev.setAxeEnabled(1, ChkAxe1.Checked)
            _myDev.setAxeEnabled(2, ChkAxe2.Checked)
            _myDev.setAxeEnabled(3, ChkAxe3.Checked)
            _myDev.setAxeEnabled(7, ChkAxe4.Checked)
            _myDev.setAxeEnabled(8, ChkAxe5.Checked)
            _myDev.setAxeEnabled(6, ChkAxe6.Checked)
            _myDev.setAxeEnabled(4, ChkAxe7.Checked)
            _myDev.setAxeEnabled(5, ChkAxe8.Checked)
            ' The return values of writeAxesInfo and readAxesInfo are ignored. Both methods catch
            ' their own errors, so the catch below only sees failures outside them.
            ' showDeviceCurrentInfo then reads a second time and reports a failed read itself.
            _myDev.writeAxesInfo()
            _myDev.readAxesInfo()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim dr As MsgBoxResult = MsgBox(String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, String.Format(Form1.lenguageDictionary.Item("resetToFactorySettingAreYouShureTitle")))
        If dr = MsgBoxResult.Cancel Then : Return : End If
        Try
            ' Its False return is not checked; the reread below shows what the device actually
            ' holds.
            _myDev.RestoreFactorySettings()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogCantSetAxeInfoText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("USBMiniAnalogCantSetAxeInfoTitle")))
        End Try
        Try
            _myDev.readAxesInfo()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle")))
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Reloads from the device, and showDeviceCurrentInfo then reads once more on its own.
            _myDev.readAxesInfo()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary.Item("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary.Item("cantReadKeysTitle")))
        End Try

    End Sub
End Class
