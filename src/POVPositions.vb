''' <summary>
''' Eight positions clockwise from up at 0; invalid (8) is drawn centered by ViewPOV8Way.
''' </summary>
Public Enum POVPositions
    up = 0
    upRight = 1
    right = 2
    rightDown = 3
    down = 4
    downLeft = 5
    left = 6
    leftUp = 7
    invalid = 8
End Enum
