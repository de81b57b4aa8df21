Public Class DelayTextBox
    Inherits TextBox
    Public Property Delay As Integer
End Class
