' Windows Forms view that lets the user switch eight analog axes of a USBMiniAnalog device on and
' off through the checkboxes ChkAxe1 to ChkAxe8. initialize wraps the HID device, and
' startRefreshingDevice opens it and shows its current state. Button1 saves the checkboxes,
' Button2 restores factory settings and Button3 rereads, and each one ends by reading the device
' again and redisplaying. stopRefreshingDevice releases the device and the media player and then
' disposes the view itself.
Imports HidLibrary
Imports System.Windows.Forms

Public Class USBMiniAnalogView
    Protected Friend _myDev As USBMiniAnalog

    Const keycount As Integer = 13
    Private keyCodes As New ArrayList
    Private ComboArray As New ArrayList
    Private _firstDeviceData As Boolean
    Private _artWorkOptions As MediaOptions

    ''' <summary>
    ''' Captions come from keys USBMiniAnalogAxeDesc1 to USBMiniAnalogAxeDesc8 in
    ''' Form1.lenguageDictionary.
    ''' </summary>
    Private Sub MiniAnalogView_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ChkAxe1.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc1"))
        ChkAxe2.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc2"))
        ChkAxe3.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc3"))
        ChkAxe4.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc4"))
        ChkAxe5.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc5"))
        ChkAxe6.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc6"))
        ChkAxe7.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc7"))
        ChkAxe8.Text = String.Format(Form1.lenguageDictionary("USBMiniAnalogAxeDesc8"))

    End Sub

    ''' <summary>
    ''' Any open handle on the passed device is closed first, and the new wrapper reopens it on its
    ''' first read or write. A Nothing device still yields a wrapper whose read and write return
    ''' False.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then
                objectWatched.CloseDevice()
            End If
        End If
        _myDev = New USBMiniAnalog(objectWatched)
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' The media options are stored so stopRefreshingDevice can close their player. With no HID
    ''' device nothing is read, and the checkboxes keep their current state.
    ''' </summary>
    Public Sub startRefreshingDevice(artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then Exit Sub
        If Not _myDev._myDev.IsOpen Then _myDev._myDev.OpenDevice()
        _firstDeviceData = True
        showDeviceCurrentInfo()
    End Sub

    ''' <summary>
    ''' Disposes the HID device as well as closing it, then disposes this view. Errors from closing
    ''' the media player are swallowed so that disposal still happens.
    ''' </summary>
    Public Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then _myDev._myDev.CloseDevice()
            _myDev._myDev.Dispose()
        End If

        Try
            _artWorkOptions.getWMP.close()
        Catch ex As Exception

        End Try
        Dispose()
    End Sub

    Public Function getDevice() As HidDevice
        Return _myDev._myDev
    End Function

    Public Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then
            Exit Sub
        End If

        ' A failed read only shows a message, and the checkboxes are then filled from whatever the
        ' cache already holds.
        If Not _myDev.readAxesInfo Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If

        ' The checkbox order does not follow axis numbers: ChkAxe4 to ChkAxe8 map to axes 7, 8, 6,
        ' 4 and 5. Button1_Click uses the same mapping, so both lists must change together.
        ChkAxe1.Checked = _myDev.getAxeEnabled(1)
        ChkAxe2.Checked = _myDev.getAxeEnabled(2)
        ChkAxe3.Checked = _myDev.getAxeEnabled(3)
        ChkAxe4.Checked = _myDev.getAxeEnabled(7)
        ChkAxe5.Checked = _myDev.getAxeEnabled(8)
        ChkAxe6.Checked = _myDev.getAxeEnabled(6)
        ChkAxe7.Checked = _myDev.getAxeEnabled(4)
        ChkAxe8.Checked = _myDev.getAxeEnabled(5)

    End Sub


    ''' <summary>
    ''' Builds the keyValue list in two passes. The first adds the eight single-bit codes 1, 2, 4 up
    ''' to 128 with modifierMode 1, and the second adds every code from 0 to 255 with modifierMode
    ''' 0. Only entries that have a keyString are kept.
    ''' </summary>
    Private Sub getKeyCodes()
        Dim i As Integer
        Dim k As keyValue
        For i = 0 To 7
            k = New keyValue
            k.modifierMode = 1
            k.keyCode = Math.Pow(2, i)
            If k.keyString <> Nothing Then keyCodes.Add(k)
        Next

        For i = 0 To 255
            k = New keyValue
            k.modifierMode = 0
            k.keyCode = i
            If k.keyString <> Nothing Then keyCodes.Add(k)
        Next
    End Sub

    ''' <summary>
    ''' Lists entries in keyCodes order, so getKeyCodes must run first; the first item is selected
    ''' when any exist.
    ''' </summary>
    Private Sub populateComboBox(ByRef comboBox As ComboBox)
        For Each k As keyValue In keyCodes
            comboBox.Items.Add(k.keyString)
        Next
        If comboBox.Items.Count > 0 Then comboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the checkboxes into the cached mask and writes it to the device. The Boolean results
    ''' of writeAxesInfo and readAxesInfo are not checked, so the save message appears only when an
    ''' exception escapes. A failed reread is reported by showDeviceCurrentInfo, which reads once
    ''' more itself.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            _myDev.setAxeEnabled(1, ChkAxe1.Checked)
            _myDev.setAxeEnabled(2, ChkAxe2.Checked)
            _myDev.setAxeEnabled(3, ChkAxe3.Checked)
            _myDev.setAxeEnabled(7, ChkAxe4.Checked)
            _myDev.setAxeEnabled(8, ChkAxe5.Checked)
            _myDev.setAxeEnabled(6, ChkAxe6.Checked)
            _myDev.setAxeEnabled(4, ChkAxe7.Checked)
            _myDev.setAxeEnabled(5, ChkAxe8.Checked)
            _myDev.writeAxesInfo()
            _myDev.readAxesInfo()
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim res As MsgBoxResult
        res = MsgBox(String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureText")), MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, String.Format(Form1.lenguageDictionary("resetToFactorySettingAreYouShureTitle")))
        ' Only Cancel stops here; OK continues to the reset.
        If res = MsgBoxResult.Cancel Then Exit Sub

        Try
            ' The returned Boolean is ignored, so the message appears only when an exception
            ' escapes, for example from OpenDevice.
            Me._myDev.RestoreFactorySettings()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("USBMiniAnalogCantSetAxeInfoTitle")))
        End Try

        ' Rereads after the reset whether or not it succeeded, so the checkboxes show what the
        ' device currently holds.
        Try
            Me._myDev.readAxesInfo()
            Me.showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try

    End Sub

 
    ''' <summary>
    ''' Reloads from the device, which discards unsaved checkbox changes.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            Me._myDev.readAxesInfo()
            Me.showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try

    End Sub
End Class
