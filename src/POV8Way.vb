''' <summary>
''' Holds the state of an eight-way hat switch: a current position plus four activation flags
''' (indices 0 to 3). It raises changed when either is modified, and raises show or hide on request.
''' Handlers only see events raised after they subscribe.
''' </summary>
Public Class POV8Way
    Public Event changed()
    Public Event show()
    Public Event hide()
    Private _position As POVPositions = POVPositions.invalid
    Private _activated(3) As Boolean
    Public Property position As POVPositions
        Get
            Return _position
        End Get
        Set(ByVal value As POVPositions)
            ' Only a real change raises changed, so assigning the same position again is silent.
            If _position <> value Then
                _position = value
                RaiseEvent changed()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the internal array itself, so writes made through it change state without raising
    ''' changed.
    ''' </summary>
    Public Function activated() As Boolean()
        Return _activated
    End Function
    Public Sub setActivate(aDirection As Integer, Activated As Boolean)
        ' aDirection must be 0 to 3, and changed is raised even if the flag already held this
        ' value.
        _activated(aDirection) = Activated
        RaiseEvent changed()
    End Sub

    Public Sub showActivationButtons(val As Boolean)
        If val Then
            RaiseEvent show()
        Else
            RaiseEvent hide()
        End If
    End Sub
    Sub set_POV_from_decoded_position(ByVal aPos As Byte)
        ' Treats aPos as bit flags: up=1, right=2, down=4, left=8. Each diagonal is the sum of its
        ' neighbours, e.g. 3 = up+right. Any other value, such as 0 or 5 (up and down), gives
        ' invalid.
        Select Case aPos
            Case 1
                position = POVPositions.up
            Case 3
                position = POVPositions.upRight
            Case 2
                position = POVPositions.right
            Case 6
                position = POVPositions.rightDown
            Case 4
                position = POVPositions.down
            Case 12
                position = POVPositions.downLeft
            Case 8
                position = POVPositions.left
            Case 9
                position = POVPositions.leftUp
            Case Else
                position = POVPositions.invalid
        End Select

    End Sub

End Class


   
