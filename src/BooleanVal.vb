''' <summary>
''' Holds a single Boolean in a class instance, read and written through one property.
''' </summary>
Public Class BooleanVal
    Dim _value As Boolean
    Public Property value() As Boolean
        Get
            Return _value
        End Get
        Set(ByVal value As Boolean)
            _value = value
        End Set
    End Property
End Class
