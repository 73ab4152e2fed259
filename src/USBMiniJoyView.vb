Imports HidLibrary

''' <summary>
''' Shows and edits the six rotary encoder settings of a USBMiniJoy. The model has no factory
''' values, so there is no factory button.
''' </summary>
Public Class USBMiniJoyView
    ''' <summary>
    ''' Built by initialize. Its _myDev field is the HidDevice that getDevice returns and that the
    ''' start and stop methods open, close and dispose.
    ''' </summary>
    Protected Friend _myDev As USBMiniJoy
    ''' <summary>
    ''' Held only for stopRefreshingDevice to close its player.
    ''' </summary>
    Private _artWorkOptions As MediaOptions

    Private Sub USBMiniJoyView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblRotEncCount.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncCount"))
        LblRotEncInitialButton.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncInitialButton"))
        LblRotEncPressedLoops.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncPressedLoops"))
        LblRotEncUnpressedLoops.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncUnpressedLoops"))
        LblRotEncAntibounds.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncAntibounds"))
        LblRotEncMaxAccum.Text = String.Format(Form1.lenguageDictionary("USBMiniJoyRotEncMaxAccum"))
        Button1.Text = String.Format(Form1.lenguageDictionary("USBMiniKeySaveActualValues"))
        Button3.Text = String.Format(Form1.lenguageDictionary("USBMiniKeyRefresh"))
    End Sub

    ''' <summary>
    ''' Closes any open handle before wrapping it. startRefreshingDevice reopens it and must be
    ''' called after. A Nothing device is wrapped as well, and startRefreshingDevice then reads
    ''' nothing.
    ''' </summary>
    Public Sub initialize(ByRef objectWatched As HidDevice)
        If Not IsNothing(objectWatched) Then
            If objectWatched.IsOpen Then objectWatched.CloseDevice()
        End If
        _myDev = New USBMiniJoy(objectWatched)
        Me.Visible = True
    End Sub

    Public Sub startRefreshingDevice(ByVal artWorkOptions As MediaOptions)
        ' Stored before the device check, so stopRefreshingDevice can close the player even when
        ' no device is present.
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
        Try
            ' This throws if startRefreshingDevice never set _artWorkOptions. The empty Catch
            ' keeps Me.Dispose running.
            _artWorkOptions.getWMP().close()
        Catch ex As Exception
        End Try
        Me.Dispose()
    End Sub

    Public Function getDevice() As HidDevice
        Return _myDev._myDev
    End Function

    Public Sub showDeviceCurrentInfo()
        ' Guards against a call before initialize.
        If IsNothing(_myDev) Then Exit Sub

        ' After a failed read the message is shown, but the controls are still filled from
        ' whatever the six fields held.
        If Not _myDev.readRotaryEncodersConfig() Then
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End If
        ' Each Value must fall within that control's Minimum and Maximum, or the assignment throws
        ' ArgumentOutOfRangeException. The button handlers catch it as a read or save failure.
        NumRotEncCount.Value = _myDev._ROT_ENC_COUNT
        NumRotEncInitialButton.Value = _myDev._ROT_ENC_INITIAL_BUTTON_NMR
        NumRotEncPressedLoops.Value = _myDev._ROT_ENC_PRESSED_LOOPS_COUNT
        NumRotEncUnpressedLoops.Value = _myDev._ROT_ENC_UNPRESSED_LOOPS_COUNT
        NumRotEncAntibounds.Value = _myDev._ROT_ENC_ANTIBOUNDS
        NumRotEncMaxAccum.Value = _myDev._ROT_ENC_MAX_ACCUM_COUNT
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' All six fields are copied before the single writeRotaryEncondersConfig call. The
            ' read-back after it shows what the board kept.
            _myDev._ROT_ENC_COUNT = NumRotEncCount.Value
            _myDev._ROT_ENC_INITIAL_BUTTON_NMR = NumRotEncInitialButton.Value
            _myDev._ROT_ENC_PRESSED_LOOPS_COUNT = NumRotEncPressedLoops.Value
            _myDev._ROT_ENC_UNPRESSED_LOOPS_COUNT = NumRotEncUnpressedLoops.Value
            _myDev._ROT_ENC_ANTIBOUNDS = NumRotEncAntibounds.Value
            _myDev._ROT_ENC_MAX_ACCUM_COUNT = NumRotEncMaxAccum.Value
            If Not _myDev.writeRotaryEncondersConfig() Then
                MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
            End If
            ' Read back so the screen shows what the board holds.
            showDeviceCurrentInfo()
        Catch ex As Exception
            ' Catches throws from the copies, the write and the read-back alike, and reports them
            ' all as a save failure.
            MsgBox(String.Format(Form1.lenguageDictionary("cantSaveKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantSaveKeysTitle")))
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Re-reads the board, so unsaved edits on the screen are lost.
            showDeviceCurrentInfo()
        Catch ex As Exception
            MsgBox(String.Format(Form1.lenguageDictionary("cantReadKeysText")), MsgBoxStyle.Critical, String.Format(Form1.lenguageDictionary("cantReadKeysTitle")))
        End Try
    End Sub
End Class
