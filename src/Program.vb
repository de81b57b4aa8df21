''' <summary>
''' The program's start: the component library window.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmMain)
    End Sub
End Module
