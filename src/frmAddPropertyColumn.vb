Imports cwLanguage

''' <summary>
''' Offers a list of property names to choose one from. frmMain fills cbAddColumn and sets the
''' title (and for some uses the label) before each ShowDialog, and reads the choice after OK.
''' </summary>
Public Class frmAddPropertyColumn

    Public Sub New()
        InitializeComponent()
        Text = langStr(3212)
        lblAvailableProperties.Text = langStr(3213)
        btnOK.Text = langStr(3105)
        btnCancel.Text = langStr(3106)
    End Sub

End Class
