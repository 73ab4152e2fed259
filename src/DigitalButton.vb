''' <summary>
''' One joystick button: what it can do, its mode, its pressed state and logic. Every change raises
''' changed with the reason that changed.
''' </summary>
Public Class DigitalButton
    ''' <summary>
    ''' Raised by every property setter with the reason naming the property, even when the new value
    ''' equals the old one. Handlers read the new value from sender.
    ''' </summary>
    Public Event changed(ByRef sender As Object, ByRef reason As ButtonEventArgs)
    Private _capabilities As buttonCapabilities
    Private _mode As buttonModes
    Private _state As Boolean
    Private _enabled As Boolean
    Private _name As String
    Private _logic As logicModes
    Private _activate As Boolean

    ''' <summary>
    ''' Fills the fields directly, so no changed event is raised for the starting values.
    ''' </summary>
    Public Sub New(capabilities As buttonCapabilities, mode As buttonModes, state As Boolean, enabled As Boolean, name As String, logic As logicModes, activate As Boolean)
        _capabilities = capabilities
        _mode = mode
        _state = state
        _enabled = enabled
        _name = name
        _logic = logic
        _activate = activate
    End Sub

    Public Property capabilities As buttonCapabilities
        Get
            Return _capabilities
        End Get
        Set(value As buttonCapabilities)
            _capabilities = value
            ' The handler runs before the setter returns and already sees _capabilities updated.
            RaiseEvent changed(Me, New ButtonEventArgs(ButtonEventArgsReason.capabilities))
        End Set
    End Property

    Public Property mode As buttonModes
        Get
            Return _mode
        End Get
        Set(value As buttonModes)
            _mode = value
            RaiseEvent changed(Me, New ButtonEventArgs(ButtonEventArgsReason.mode))
        End Set
    End Property

    ''' <summary>
    ''' The mode that the view's toggles set and the senders read: the same value as mode.
    ''' </summary>
    Public Property BackgroundMode As buttonModes
        Get
            ' Goes through mode, so setting BackgroundMode raises changed with reason mode and
            ' never with a reason of its own.
            Return mode
        End Get
        Set(value As buttonModes)
            mode = value
        End Set
    End Property

    Public Property state As Boolean
        Get
            Return _state
        End Get
        Set(value As Boolean)
            _state = value
            ' The field is set first and the event raised after, as in every setter, so a handler
            ' reading sender.state gets the new value.
            RaiseEvent changed(Me, New ButtonEventArgs(ButtonEventArgsReason.state))
        End Set
    End Property

    Public Property logic As logicModes
        Get
            Return _logic
        End Get
        Set(value As logicModes)
            _logic = value
            RaiseEvent changed(Me, New ButtonEventArgs(ButtonEventArgsReason.logic))
        End Set
    End Property

    Public Property activate As Boolean
        Get
            Return _activate
        End Get
        Set(value As Boolean)
            _activate = value
            RaiseEvent changed(Me, New ButtonEventArgs(ButtonEventArgsReason.activate))
        End Set
    End Property

    ''' <summary>
    ''' The same as setting activate, including the changed event.
    ''' </summary>
    Public Sub setActivate(value As Boolean)
        activate = value
    End Sub
End Class

''' <summary>
''' Carries only which property changed, not the old or the new value.
''' </summary>
Public Class ButtonEventArgs
    Public reason As ButtonEventArgsReason

    Public Sub New(reason As ButtonEventArgsReason)
        Me.reason = reason
    End Sub
End Class
