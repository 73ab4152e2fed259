Imports HidLibrary

''' <summary>
''' Shows and edits the shift mode of a DaytonaUSB. The model has no factory values, so there is
''' no factory button.
''' </summary>
Public Class DaytonaUSBView
    ''' <summary>
    ''' The model built by initialize. Its _myDev field is the HidDevice that getDevice returns and
    ''' that the start and stop methods open, close and dispose.
    ''' </summary>
    Protected Friend _myDev As DaytonaUSB
    ''' <summary>
    ''' Kept from startRefreshingDevice only so that stopRefreshingDevice can close its player. It
    ''' is Nothing until then.
    ''' </summary>
    Private _artWorkOptions As MediaOptions

    ''' <summary>
    ''' Items follow DaytonaUSBShiftModes, because SelectedIndex is used as the mode value.
    ''' </summary>
    Private Sub DaytonaUSBView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblMode.Text = String.Format(Form1.lenguageDictionary("DaytonaUSBShiftMode"))
        ComboMode.Items.Add(String.Format(Form1.lenguageDictionary("DaytonaUSBModeNormal")))
        ComboMode.Items.Add(String.Format(Form1.lenguageDictionary("DaytonaUSBModeDaytona")))
        ComboMode.Items.Add(String.Format(Form1.lenguageDictionary("DaytonaUSBModeNormalMapNeutral")))
        ComboMode.Items.Add(String.Format(Form1.lenguageDictionary("DaytonaUSBModeDaytonaMapNeutral")))
        Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
        Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))
    End Sub

    ''' <summary>
    ''' Any open handle is closed before it is wrapped and stays closed until startRefreshingDevice
    ''' opens it, so that call must follow. A Nothing device is still wrapped, and
    ''' startRefreshingDevice then does nothing.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then objectWatched.CloseDevice()
        End If
        _myDev = New DaytonaUSB(objectWatched)
        Me.Visible = True
    End Sub

    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        _artWorkOptions = artWorkOptions
        If IsNothing(_myDev._myDev) Then Exit Sub
        If Not _myDev._myDev.IsOpen Then _myDev._myDev.OpenDevice()
        showDeviceCurrentInfo()
    End Sub

    Public Sub stopRefreshingDevice()
        If Not IsNothing(_myDev._myDev) Then
            If _myDev._myDev.IsOpen Then _myDev._myDev.CloseDevice()
            _myDev._myDev.Dispose()
        End If
        ' This throws when startRefreshingDevice never ran and _artWorkOptions is Nothing. The
        ' empty Catch lets Me.Dispose run anyway, and after that the view cannot be used.
        Try
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Public Function getDevice() As HidDevice
        Return _myDev._myDev
    End Function

    Public Sub showDeviceCurrentInfo()
        If IsNothing(_myDev) Then Exit Sub

        ' On a failed read only the box is shown, and the combo is still set from whatever _mode
        ' holds.
        If Not _myDev.readConfig() Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
        ' _mode must be 0 to 3, the item indexes, or -1 to clear. Any other value makes
        ' SelectedIndex throw, which the button handlers catch.
        ComboMode.SelectedIndex = _myDev._mode
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' This is -1 when nothing is selected, and that value is written as is.
            _myDev._mode = ComboMode.SelectedIndex
            If Not _myDev.writeConfig() Then
                MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            End If
            ' Read back so the screen shows what the board holds.
            showDeviceCurrentInfo()
        Catch ex As Exception
            ' Also catches a throw from the read-back, which is reported as a save failure.
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub
End Class
