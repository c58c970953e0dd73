''' <summary>
''' A TextBox whose text is read and written as a number, with "." as the decimal point.
''' </summary>
Public Class TextNumeric
    Inherits TextBox

    Public Property NumericValue As Double
        Get
            Return Val(Text.Replace(",", "."))
        End Get
        Set(value As Double)
            Text = value.ToString(GCI)
        End Set
    End Property

    Public Property NumericValueInteger As Integer
        Get
            Return CInt(NumericValue)
        End Get
        Set(value As Integer)
            Text = value.ToString(GCI)
        End Set
    End Property
End Class
