''' <summary>
''' Pairs a modifier bit byte with one key code byte.
''' </summary>
Public Structure keyCodeComb
    Dim modKeys As Byte
    Dim normalKey As Byte
End Structure
