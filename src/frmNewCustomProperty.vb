Imports cwLanguage

''' <summary>
''' Asks for a new custom property: its name, a value, and whether it goes to all components
''' and shows as a list column. frmMain reads the fields after OK.
''' </summary>
Public Class frmNewCustomProperty

    Public Sub New()
        InitializeComponent()
        Text = langStr(3205)
        lblPropName.Text = langStr(3206)
        lblPropValue.Text = langStr(3207)
        chkApplyToAllComp.Text = langStr(3208)
        chkShowPropInTable.Text = langStr(3209)
        btnOK.Text = langStr(3105)
        btnCancel.Text = langStr(3106)
    End Sub

End Class
