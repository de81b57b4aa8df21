Imports System.IO
Imports cwDatabase
Imports cwLanguage
Imports cwOPTDEF

''' <summary>
''' Adds the model files of a folder to the library as components (File > Add multiple
''' components).
''' </summary>
Public Class frmImportPart

    Public Sub New()
        InitializeComponent()
        Text = langStr(3214)
        lblFolder.Text = langStr(3215)
        btnBrowse.Text = langStr(3216)
        btnImport.Text = langStr(3217)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog1.SelectedPath = txtFolder.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Adds each part file of the folder in txtFolder that the library does not already hold,
    ''' tells the counts and closes the dialog with OK.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        Dim library As clsLibrary = clsLibrary.Instance
        Dim readCount As Integer = 0
        Dim addedCount As Integer = 0
        Dim existingCount As Integer = 0

        Try
            Cursor = Cursors.WaitCursor
            For Each file As String In Directory.GetFiles(txtFolder.Text)
                If Not String.Equals(Path.GetExtension(file), clsOptions.Instance.CADPartExt, StringComparison.OrdinalIgnoreCase) Then Continue For
                readCount += 1

                Dim docName As String = ""
                Dim docID As String = ""
                Dim id As Integer
                Dim version As Double
                swCADFunc.clsSWFunc.Instance.GetFileNameAndDocID(file, docName, docID)

                ' Found with the same name, part number, height and CAD system it is added with,
                ' so importing the folder again adds nothing.
                If library.FindComponent(docName, docName, "0", "0", id, version, docID) Then
                    existingCount += 1
                ElseIf library.AddComponentAsText(False, docName, docName, library.PathOnly(file), library.ShortNameOnly(file), "", "0", clsOptions.Instance.Orientation.ToString, "", 3, 0, 0, 0, 0, 0, 0, "", docID) Then
                    addedCount += 1
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(langStr(1037, clsOptions.Instance.AppName) & " " & ex.Message, clsOptions.Instance.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        Finally
            Cursor = Cursors.Default
        End Try

        MessageBox.Show(langStr(351, readCount, addedCount, existingCount), clsOptions.Instance.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
    End Sub

End Class
