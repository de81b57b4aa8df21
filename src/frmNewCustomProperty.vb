Public Class frmNewCustomProperty
    Inherits Form
    Friend WithEvents txtPropName As New TextBox
    Friend WithEvents txtPropValue As New TextBox
    Friend WithEvents chkApplyToAllComp As New CheckBox
    Friend WithEvents chkShowPropInTable As New CheckBox
End Class
