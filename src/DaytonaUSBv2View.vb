''' <summary>
''' The Daytona USB v2 screen: the model tells nothing of v2 apart, so it is DaytonaUSBView under
''' the name Form1 lists.
''' </summary>
Public Class DaytonaUSBv2View
    Inherits DaytonaUSBView
End Class
