''' <summary>
''' Array fields stay Nothing until assigned. Copying this structure copies the array references, so
''' both copies share the same arrays.
''' </summary>
Public Structure TelleLorDeserializeData

    ''' <summary>
    ''' Declared without a bound, so its length comes from whatever array is assigned.
    ''' </summary>
    Public autoFireEnabled() As Boolean
    Public initialAutoFireCanEnableDisable As Boolean
    Public mapP1POV2Analog As Boolean
    Public mapP2POV2Analog As Boolean
    Public mode As USBMiniKeyv4Matrix.USBMiniKeyv4MatrixModes
    Public POVState() As POVPositions
    ''' <summary>
    ''' Two-dimensional; the other (,) arrays share this rank, but nothing here makes their bounds
    ''' match.
    ''' </summary>
    Public buttonState(,) As buttonStates
    Public buttonAutoFireEnabled(,) As Boolean
    Public buttonLogic(,) As logicModes
    Public buttonJoysActivated(,) As Boolean
    Public buttonKeybActivated(,) As Boolean
    Public autofirePauseDuration As Integer
    Public autofireMakeDuration As Integer
    ''' <summary>
    ''' Byte keeps this value within 0 to 255.
    ''' </summary>
    Public debaucingValue As Byte
    ''' <summary>
    ''' Object elements box value types, so readers must cast each entry.
    ''' </summary>
    Public keycodes(,) As Object
    Public firmVersion As String
    ''' <summary>
    ''' Every Valid flag starts False in a new instance, so unset reads as not valid.
    ''' </summary>
    Public config1Valid As Boolean
    Public config2Valid As Boolean
    Public keycodes1Valid As Boolean
    Public keycodes2Valid As Boolean
    Public keycodes3Valid As Boolean
    Public keycodes4Valid As Boolean
    Public shiftKeycodes1Valid As Boolean
    Public shiftKeycodes2Valid As Boolean
    Public shiftKeycodes3Valid As Boolean
    Public shiftKeycodes4Valid As Boolean

    Public shiftKey As Integer

End Structure
