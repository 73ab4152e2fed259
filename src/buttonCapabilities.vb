''' <summary>
''' Bit flags added to normal: turbo adds 1, special adds 2 and activate adds 4.
''' </summary>
Public Enum buttonCapabilities
    normal = 0
    normalTurbo = 1
    normalSpecial = 2
    normalTurboSpecial = 3
    normalActivate = 4
    normalTurboActivate = 5
    normalSpecialActivate = 6
    normalTurboSpecialActivate = 7
End Enum
