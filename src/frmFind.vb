Imports cwLanguage

''' <summary>
''' The Find dialog: looks through the rows of the component list for a text.
''' </summary>
Public Class frmFind

    ' The list searched; frmMain passes it in before each ShowDialog.
    Private m_List As ListView

    ''' <summary>
    ''' Raised with the index in the list of the row that holds the text.
    ''' </summary>
    Public Event MatchFound(ByVal MatchID As Integer)

    Public Sub New()
        InitializeComponent()
        Text = langStr(3200)
        lblFindWhat.Text = langStr(3201)
        btnFindNext.Text = langStr(3202)
        btnClose.Text = langStr(3203)
    End Sub

    ''' <summary>
    ''' Sets the list that Find Next searches.
    ''' </summary>
    Public Sub SetComponentList(ByVal list As ListView)
        m_List = list
    End Sub

    ''' <summary>
    ''' Looks for the text, ignoring case, in the row text and sub-items of the rows after the
    ''' first selected row (from the top when none is selected), wrapping round to the start.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindNext.Click
        Dim findText As String = txtFindWhat.Text
        If m_List Is Nothing OrElse findText.Length = 0 Then Return

        Dim count As Integer = m_List.Items.Count
        Dim start As Integer = 0
        If m_List.SelectedIndices.Count > 0 Then start = m_List.SelectedIndices(0) + 1

        For n As Integer = 0 To count - 1
            Dim i As Integer = (start + n) Mod count
            ' SubItems(0) is the row's own text.
            For Each subItem As ListViewItem.ListViewSubItem In m_List.Items(i).SubItems
                If subItem.Text.IndexOf(findText, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                    RaiseEvent MatchFound(i)
                    Return
                End If
            Next
        Next

        MessageBox.Show(langStr(3204, findText), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
