''' <summary>
''' The USB Puzzle+ screen: TelleLor2PKey with the shift layer, on ViewKeyboardPlus.
''' </summary>
Public Class TelleLorPlus2PKey

    Private Sub TelleLorPlus2PKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs after TelleLor2PKey's Load, which took the hidden ViewKeyboard1.
        _viewKeyboard = ViewKeyboardPlus1
    End Sub

    Public Overrides Sub getDeviceConfig()
        MyBase.getDeviceConfig()
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES1)
        GetConfigurationData(TelleLorCMD.CMD_GET_SHIFT_KEYCODES2)
    End Sub

    Protected Overrides Function writeDeviceConfig(ByVal deviceDesesializedData As TelleLorDeserializeData) As Boolean
        ' The shift button goes out in the config2 packet, byte 19.
        deviceDesesializedData.shiftKey = ViewKeyboardPlus1.shiftKey
        If Not MyBase.writeDeviceConfig(deviceDesesializedData) Then
            Return False
        End If
        If Not getDevice().Write(telleLor4PSerializer.serializeShiftKeyCodes1(deviceDesesializedData)) Then
            Return False
        End If
        Return getDevice().Write(telleLor4PSerializer.serializeShiftKeyCodes2(deviceDesesializedData))
    End Function
End Class
