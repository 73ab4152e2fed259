' ListDevice stands for one detected HID device. It holds the device path, the view type, the
' display name and the color, and raises PropertyChanged when any of these is set. createView
' places a button-style RadioButton in a parent container. Checking that button creates or reuses
' a view of deviceType, initializes it with the HID device at devicePath and starts it refreshing;
' unchecking stops and disposes the view. createView must run before destroyView or
' checkRemainingDevice, because both read _parent.
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System
Imports HidLibrary

Public Class ListDevice : Implements INotifyPropertyChanged
    Private _devicePath As String = Nothing
    Private _deviceType As Type = Nothing
    Private _deviceNameString As String = Nothing
    Private WithEvents viewButton As RadioButton
    ''' <summary>
    ''' The view is held as a late-bound Object, so Location, parent, initialize,
    ''' startRefreshingDevice and dispose are resolved only at run time.
    ''' </summary>
    Private _viewModel As Object
    Private _viewColor As Color
    Private _parent As Object

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()

    End Sub

    Public Sub New(ByVal aDevicePath As String, ByVal aDeviceType As Type, ByVal aDeviceString As String, aViewColor As Color)
        devicePath = aDevicePath
        deviceType = aDeviceType
        deviceNameString = aDeviceString
        deviceViewColor = aViewColor
    End Sub

    Public Sub createView(ByRef parent As Control)
        Dim rows As Integer = 0
        _parent = parent
        'Goes through each radBtn and sets it to the right loc so that it does not overlap any buttons
        Dim anyButtonSamePlace As Boolean = False
        ' Slots are 48 pixels apart. The loop stops at the first i from 0 to 20 with no control at
        ' Top i*48. For example, with buttons at Top 0 and 48, rows ends at 2 and the button goes
        ' to y=96. If all 21 slots are taken, rows reaches 21.
        For i As Integer = 0 To 20
            anyButtonSamePlace = False
            For Each Ctrl As Control In parent.Controls
                If Ctrl.Top = i * 48 Then
                    anyButtonSamePlace = True
                    Exit For
                End If
            Next Ctrl
            If Not anyButtonSamePlace Then Exit For
            rows += 1
        Next
        viewButton = New RadioButton
        parent.Controls.Add(viewButton)
        viewButton.Appearance = Appearance.Button
        viewButton.Text = deviceNameString
        viewButton.Location = New Point(0, 48 * rows)
        ' A height of 46 inside a 48-pixel slot leaves a 2-pixel gap between stacked buttons.
        viewButton.Size = New Size(parent.Width - 2, 46)
        viewButton.TextAlign = ContentAlignment.MiddleCenter
        viewButton.BackColor = deviceViewColor
        viewButton.Visible = True
        ' This runs after the button is added, so the new button can be the one auto-checked. That
        ' check raises its CheckedChanged, which opens its view.
        checkRemainingDevice()
    End Sub

    Public Sub destroyView()
        ' Disposing removes the button from the parent. Only when a view exists is refreshing
        ' stopped and the selection re-checked, so another button gets selected or the no-devices
        ' label appears.
        If Not IsNothing(viewButton) Then
            If Not IsNothing(_viewModel) Then
                viewButton.Dispose()
                viewButton = Nothing
                _viewModel.stopRefreshingDevice
                _viewModel = Nothing

                checkRemainingDevice()
            Else
                viewButton.Dispose()
                viewButton = Nothing
            End If
        End If
    End Sub

    Private Sub checkRemainingDevice()
        Dim allOtherRadDisabled As Boolean = True
        ' Every control in the parent must be a RadioButton, or this cast throws.
        For Each button As Control In _parent.Controls
            If (CType(button, RadioButton).Checked) Then
                allOtherRadDisabled = False
            End If

        Next

        ' Boolean And Integer is bitwise here. True (-1) And a Count of 3 gives 3, which is
        ' truthy, while False (0) And any count gives 0. So this reads as "nothing is checked and
        ' the list is not empty".
        If allOtherRadDisabled And _parent.Controls.Count Then
            CType(_parent.Controls(0), RadioButton).Checked = True
            Form1.LblNoDevices.Visible = False
        End If

        If _parent.controls.count = 0 Then
            Form1.LblNoDevices.Visible = True
        End If
    End Sub

    ' NotifyPropertyChanged will raise the PropertyChanged event,
    ' passing the source property that is being updated.
    Private Sub NotifyPropertyChanged(Optional ByVal propertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Property devicePath() As String
        Get
            Return _devicePath
        End Get
        Set(value As String)
            _devicePath = value
            ' No name is passed, so listeners receive a null property name, which by convention
            ' means all properties changed.
            NotifyPropertyChanged()
        End Set
    End Property

    Public Property deviceType() As Type
        Get
            Return _deviceType
        End Get
        Set(value As Type)
            _deviceType = value
            NotifyPropertyChanged()
        End Set
    End Property

    Public Property deviceNameString() As String
        Get
            Return _deviceNameString
        End Get
        Set(value As String)
            _deviceNameString = value
            NotifyPropertyChanged()
        End Set
    End Property

    Public Property deviceViewColor() As Color
        Get
            Return _viewColor
        End Get
        Set(value As Color)
            _viewColor = value
            NotifyPropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' List controls that call ToString show the device name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _deviceNameString
    End Function

    Private Sub viewButton_CheckedChanged(sender As Object, e As EventArgs) Handles viewButton.CheckedChanged
        'The button should only trigger the new window to open after refresh.
        If IsNothing(viewButton) Then Exit Sub

        If viewButton.Checked Then
            If IsNothing(_viewModel) Then
                loadNewDeviceView()
            Else
                ' A view of the same type is reinitialized with the current device and restarted.
                ' A view of another type is stopped, disposed and replaced.
                If _viewModel.GetType() = deviceType Then
                    _viewModel.initialize(HidDevices.GetDevice(devicePath))
                    ' The CanPlayAudio setting decides whether MediaOptions gets a media object
                    ' with its first flag True, or Nothing with False. The other three flags are
                    ' True either way.
                    If My.Settings.CanPlayAudio Then
                        _viewModel.startRefreshingDevice(New MediaOptions(New Object(), True, True, True, True))
                    Else
                        _viewModel.startRefreshingDevice(New MediaOptions(Nothing, False, True, True, True))
                    End If

                Else
                    _viewModel.stopRefreshingDevice()
                    _viewModel.dispose()
                    _viewModel = Nothing
                    loadNewDeviceView()
                End If
            End If

        Else 'if unchecked
            ' Refreshing stops before dispose, mirroring the type-change path.
            _viewModel.stopRefreshingDevice()
            _viewModel.dispose()
            _viewModel = Nothing
        End If
    End Sub

    Private Sub loadNewDeviceView()
        Dim wmp As Object = Nothing
        ' deviceType needs a public parameterless constructor. The view is placed at (110,6) on
        ' Form1 and shown before it is initialized.
        _viewModel = Activator.CreateInstance(deviceType)
        _viewModel.Location = New System.Drawing.Point(110, 6)
        _viewModel.parent = Form1
        _viewModel.BringToFront()
        _viewModel.show()
        Try
            wmp = New Object
        Catch ex As Exception

        End Try

        _viewModel.initialize(HidDevices.GetDevice(devicePath))
        If My.Settings.CanPlayAudio Then
            _viewModel.startRefreshingDevice(New MediaOptions(wmp, True, True, True, True))
        Else
            _viewModel.startRefreshingDevice(New MediaOptions(Nothing, False, True, True, True))
        End If
    End Sub

    ''' <summary>
    ''' Attaches an existing view object, which the checked handler reuses when its type matches
    ''' deviceType.
    ''' </summary>
    Public Sub viewmodel(ByRef aModel As Object)
        _viewModel = aModel
    End Sub

End Class
