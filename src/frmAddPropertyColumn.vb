Public Class frmAddPropertyColumn
    Inherits Form
    Friend WithEvents cbAddColumn As New ComboBox
    Friend WithEvents lblAvailableProperties As New Label
End Class
