''' <summary>
''' Flag bits naming which aspect of a button changed; all (&amp;HFFFFFFFF) sets every bit.
''' </summary>
Public Enum ButtonEventArgsReason
    unknown = 0
    state = &H1
    mode = &H2
    capabilities = &H4
    logic = &H8
    enable = &H10
    activate = &H20
    all = &HFFFFFFFF
End Enum
