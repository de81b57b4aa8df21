Imports cwDatabase

''' <summary>
''' The Find dialog, the delayed search box and Add multiple components.
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ' Closes every message box shown while a test runs and keeps its caption.
    Private WithEvents m_MessageTimer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Holds the caption of each modal form the timer closes, in the order closed. The tests check
    ''' both the count and the text.
    ''' </summary>
    Private m_Messages As New List(Of String)

    Public Sub New()
        TestEnv.Folder()
        m_MessageTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_MessageTimer.Dispose()
    End Sub

    Private Sub m_MessageTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_MessageTimer.Tick
        ' Works on a copy of OpenForms, because Close takes a form out of that collection while
        ' the loop is still going through it.
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If f.Modal Then
                m_Messages.Add(f.Text)
                f.Close()
            End If
        Next
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        ' Controls(name) searches only direct children. An unknown name gives Nothing, and
        ' PerformClick then throws a NullReferenceException.
        CType(f.Controls(button), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub FindNextSelectsNextMatchWrapsAndReportsNone()
        Dim host As New Form
        Dim list As New ListView
        host.Controls.Add(list)
        host.Show()
        list.Items.Add(New ListViewItem({"R1", "Alpha"}))
        list.Items.Add(New ListViewItem({"R2", "beta"}))
        list.Items.Add(New ListViewItem({"ALPHA-3", "x"}))
        Dim found As New List(Of Integer)
        Dim f As New frmFind
        ' The handler selects each match the way the main list would. The expected 0, 2, 0 then
        ' shows the search stepping past row 1 (beta) and wrapping back to the top.
        AddHandler f.MatchFound, Sub(i)
                                     found.Add(i)
                                     list.SelectedItems.Clear()
                                     list.Items(i).Selected = True
                                 End Sub
        f.SetComponentList(list)
        f.Show()
        ' Matching ignores case: "alpha" finds both "Alpha" and "ALPHA-3".
        f.Controls("txtFindWhat").Text = "alpha"
        For n As Integer = 1 To 3
            Click(f, "btnFindNext")
        Next
        Assert.Equal({0, 2, 0}, found)
        Assert.Empty(m_Messages)

        f.Controls("txtFindWhat").Text = "gamma"
        Click(f, "btnFindNext")
        Assert.Equal(3, found.Count)
        ' A term with no match adds nothing to found and shows exactly one modal form, whose
        ' caption is the Find dialog's own.
        Assert.Equal({f.Text}, m_Messages)
        f.Dispose()
        host.Dispose()
    End Sub

    <Fact>
    Public Sub SearchBoxRaisesTextChangedOnceAfterTyping()
        ' Keys arrive about every 50 ms, well inside the 300 ms delay. The event holds off until
        ' the 600 ms pause and then fires exactly once.
        Dim box As New DelayTextBox With {.Delay = 300}
        Dim raised As Integer = 0
        AddHandler box.TextChanged, Sub() raised += 1
        ' Each key comes before the delay has passed since the last one.
        For Each c As Char In "abcdefg"
            box.AppendText(c)
            Pump(50)
        Next
        Assert.Equal(0, raised)
        Pump(600)
        Assert.Equal(1, raised)
        ' Clearing the box counts as a change too, so a second event follows the next pause.
        box.Clear()
        Pump(600)
        Assert.Equal(2, raised)
        box.Dispose()
    End Sub

    Private Shared Sub Pump(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' DoEvents lets the WinForms timers fire on this thread, and Sleep keeps the loop from
        ' spinning the processor.
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    <Fact>
    Public Sub AddMultipleComponentsAddsThePartFilesOnce()
        Dim name As String = Guid.NewGuid().ToString("N")
        ' The trailing separator is needed because each part's ShortPath is compared with this
        ' exact string.
        Dim folder As String = Path.Combine(TestEnv.Folder(), name) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        ' The .prt extension is matched regardless of case, and the .txt file is left out. The
        ' folder is imported twice, yet only two parts are expected, so re-adding the same files
        ' must not duplicate them.
        File.WriteAllText(folder & name & "a.prt", "")
        File.WriteAllText(folder & name & "b.PRT", "")
        File.WriteAllText(folder & name & "c.txt", "")

        For n As Integer = 1 To 2
            Dim f As New frmImportPart
            f.Show()
            f.Controls("txtFolder").Text = folder
            Click(f, "btnImport")
            Assert.Equal(DialogResult.OK, f.DialogResult)
            f.Dispose()
        Next

        Dim completed As Boolean
        ' The GUID prefix limits the query to rows this test created.
        Dim added = clsLibrary.Instance.GetFilteredComponents("WHERE PartNumber LIKE '" & name & "%'", completed)
        Assert.Equal({name & "a.prt", name & "b.PRT"}, added.Select(Function(c) c.FileName).OrderBy(Function(s) s))
        Assert.All(added, Sub(c)
                              Assert.Equal(folder, c.ShortPath)
                              Assert.Equal(c.Name, c.PartNumber)
                              Assert.Equal(cwUDTDEF.cwComponentType.ctELEC_COMP, c.Type)
                          End Sub)
        ' Exactly two modal forms are expected across both import runs.
        Assert.Equal(2, m_Messages.Count)
    End Sub

End Class
