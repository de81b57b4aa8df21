Imports cwDatabase
Imports cwLanguage
Imports cwUDTDEF

''' <summary>
''' The jobs of the library window, each through frmMain as the program's start creates it.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Same library object as the database tests, so every component added here shows in the form's
    ''' list.
    ''' </summary>
    Private ReadOnly db As clsLibrary = clsLibrary.Instance
    ''' <summary>
    ''' Six hex characters keep the row names short in the list.
    ''' </summary>
    Private ReadOnly u As String = Guid.NewGuid().ToString("N").Substring(0, 6)
    ''' <summary>
    ''' Each test gets its own folder, with a trailing separator so file names can be appended with
    ''' &amp;.
    ''' </summary>
    Private ReadOnly folder As String
    Private form As cwLibrary.frmMain

    Public Sub New()
        folder = Directory.CreateDirectory(Path.Combine(TestEnv.Folder(), "parts" & u)).FullName & Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' xUnit calls this after every fact, so a form left open by a failed test is still disposed.
    ''' form is Nothing in a test that never opened one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.StopAnswering()
        If form IsNot Nothing Then form.Dispose()
    End Sub

    ''' <summary>Adds a component whose model file is file (in the test's folder) and returns its ID.</summary>
    Private Function Add(ByVal name As String, Optional ByVal deviceClass As String = "RES", Optional ByVal file As String = "") As Integer
        ' Every helper component has height "2.5", CAD system 0 and this test's folder as its
        ' path. The find therefore repeats "2.5" and "0" to get the ID.
        Dim id As Integer, ver As Double
        db.AddComponentAsText(False, name, name & "-PN", folder, file, "", "2.5", "0", "R", 3, 0, 0, 0, 0, 0, 0, deviceClass)
        db.FindComponent(name, name & "-PN", "2.5", "0", id, ver, "")
        Return id
    End Function

    Private Function Stored(ByVal name As String) As clsComponent
        Dim completed As Boolean
        ' Reads the whole library, not the list on screen. Nothing means no stored row has the
        ' name, which the delete and rename checks rely on.
        Return db.GetAllComponents(completed).FirstOrDefault(Function(c) c.Name = name)
    End Function

    Private Function Ctl(Of T)(ByVal name As String) As T
        ' Reads a form member by name, so controls that are not public are reachable. CType throws
        ' if the member is not of type T.
        Return CType(UI.Member(form, name), T)
    End Function

    Private ReadOnly Property List As ListView
        Get
            Return Ctl(Of ListView)("ComponentList")
        End Get
    End Property

    Private Function Rows() As List(Of String)
        ' The first-column texts in display order, so equality checks also check sort and filter
        ' results.
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
    End Function

    ''' <summary>The text the row named name shows under the heading.</summary>
    Private Function Cell(ByVal name As String, ByVal heading As String) As String
        Dim row As ListViewItem = List.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name)
        ' The column is looked up by heading text, and its Index picks the subitem. Both First
        ' calls throw if the row or heading is absent.
        Return row.SubItems(List.Columns.Cast(Of ColumnHeader).First(Function(c) c.Text = heading).Index).Text
    End Function

    Private Function Panel(Of T As Control)(ByVal name As String) As T
        ' Detail fields are looked up inside the ctlComponent panel, not the whole form.
        Return UI.Find(Of T)(Ctl(Of Control)("ctlComponent"), Function(c) c.Name = name)
    End Function

    Private Sub SelectRow(ByVal name As String)
        ' The old selection is cleared first so exactly one row ends up selected, then UI.Pump
        ' gives the form its turn to update the panel and count.
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).Selected = True
        UI.Pump(20)
    End Sub

    Private Sub Menu(ByVal name As String)
        ' PerformClick runs the item's handler as a user click would, and the pump lets any
        ' follow-up events finish before the asserts.
        Ctl(Of ToolStripItem)(name).PerformClick()
        UI.Pump(100)
    End Sub

    <Fact>
    Public Sub StartShowsTheLibrarySortedWithTranslatedHeadingsAndTheFirstRow()
        Dim failure As Exception = Nothing
        ' The entry point below does not return until the window closes, so every check runs from
        ' this timer's Tick.
        Dim timer As New Timer With {.Interval = 50}
        ' B is added before A, so the sort check below has something to reorder.
        Add("B" & u, "CAP")
        Add("A" & u)
        AddHandler timer.Tick,
            Sub()
                form = Application.OpenForms.OfType(Of cwLibrary.frmMain)().FirstOrDefault()
                ' Ticks keep coming until the window exists and its list is filled. Only then does
                ' the timer stop and the checks run once.
                If form Is Nothing OrElse List.Items.Count = 0 Then Return
                timer.Stop()
                Try
                    ' An exception thrown in Tick would not reach the test, so it is kept in
                    ' failure and rethrown after the window closes.
                    Assert.Equal({langStr(383), langStr(382), langStr(2125), langStr(337), langStr(337) & " (" & langStr(1014) & ")"}, List.Columns.Cast(Of ColumnHeader).Take(5).Select(Function(c) c.Text).ToArray())
                    Assert.Equal(langStr(793), Ctl(Of ToolStripItem)("mnuFile").Text)
                    Assert.Contains("A" & u, Rows())
                    ' The list must already be in current-culture order.
                    Assert.Equal(Rows().OrderBy(Function(r) r, StringComparer.CurrentCulture).ToList(), Rows())
                    Assert.True(List.Items(0).Selected)
                    ' The label shows position/total of the selection, e.g. "1/12" with the first
                    ' of twelve rows selected.
                    Assert.Equal("1/" & List.Items.Count, Ctl(Of Object)("lblCount").Text)
                    Assert.Equal(List.Items(0).Text, Panel(Of TextBox)("txtName").Text)
                    Assert.False(Panel(Of Button)("btnOK").Enabled)
                Catch ex As Exception
                    failure = ex
                End Try
                ' Closing the window ends the entry point's run, which lets the test continue.
                form.Close()
            End Sub
        timer.Start()
        GetType(cwLibrary.frmMain).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        timer.Dispose()
        ' Shows the timer found the window. Without this, a test whose checks never ran would
        ' pass.
        Assert.NotNull(form)
        If failure IsNot Nothing Then Throw failure
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsDetailsAndPosition()
        Add("S1" & u)
        Add("S2" & u, "IND")
        form = UI.OpenMain()
        SelectRow("S2" & u)
        Dim index As Integer = Rows().IndexOf("S2" & u)

        ' The label counts from 1. S2 at index 3 of 10 rows shows "4/10".
        Assert.Equal((index + 1) & "/" & List.Items.Count, Ctl(Of Object)("lblCount").Text)
        Assert.Equal("IND", Panel(Of TextBox)("txtDeviceClass").Text)
        Assert.Equal("S2" & u & "-PN", Panel(Of TextBox)("txtPartNumber").Text)
    End Sub

    <Fact>
    Public Sub AddSavesTheNewComponentFromThePanel()
        form = UI.OpenMain()
        ' The handler is called directly, not through the context menu, to put the panel into
        ' new-component mode.
        UI.CallMember(form, "mnuRHNew_Click", Nothing, EventArgs.Empty)
        Panel(Of TextBox)("txtName").Text = "N" & u
        Panel(Of TextBox)("txtHeight").Text = "1.5"
        Panel(Of Button)("btnOK").PerformClick()
        UI.Pump(50)

        ' The panel's "1.5" becomes a stored Height of 1500.
        Assert.Equal(1500, Stored("N" & u).Height)
        Assert.Contains("N" & u, Rows())
        ' After the save the panel leaves edit mode, so OK is disabled again.
        Assert.False(Panel(Of Button)("btnOK").Enabled)
    End Sub

    <Fact>
    Public Sub EditSavesOnOKAndCancelRevertsAndTheCallerIsTold()
        Dim changes As Integer = 0
        Add("E" & u)
        form = UI.OpenMain()
        AddHandler form.LibraryInfoChanged, Sub() changes += 1
        SelectRow("E" & u)
        Menu("mnuEdit")
        Panel(Of TextBox)("txtName").Text = "E2" & u
        Panel(Of Button)("btnOK").PerformClick()
        UI.Pump(50)
        ' The rename updates the row instead of copying it: E2 is stored and E is gone.
        Assert.NotNull(Stored("E2" & u))
        Assert.Null(Stored("E" & u))
        Assert.Contains("E2" & u, Rows())
        ' One save raises LibraryInfoChanged exactly once.
        Assert.Equal(1, changes)

        SelectRow("E2" & u)
        Panel(Of Button)("btnEdit").PerformClick()
        Panel(Of TextBox)("txtName").Text = "E3" & u
        Panel(Of Button)("btnCancel").PerformClick()
        ' Cancel saves nothing, puts the stored name back and makes the field read-only again.
        Assert.Null(Stored("E3" & u))
        Assert.Equal("E2" & u, Panel(Of TextBox)("txtName").Text)
        Assert.True(Panel(Of TextBox)("txtName").ReadOnly)
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstThenRemovesTheSelection()
        Add("D1" & u)
        Add("D2" & u)
        form = UI.OpenMain()
        SelectRow("D1" & u)
        ' D2 is added to the selection without clearing it, so the delete acts on two rows.
        List.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "D2" & u).Selected = True

        ' UI.Answer queues the reply to the confirmation: "No" first, so the Delete key must leave
        ' D1 stored.
        UI.Answer(UI.Click("No"))
        UI.CallMember(form, "ComponentList_KeyDown", List, New KeyEventArgs(Keys.Delete))
        Assert.NotNull(Stored("D1" & u))

        UI.Answer(UI.Click("Yes"))
        ' "Yes" this time, and both selected rows are removed from the library and from the list.
        Menu("mnuDelete")
        Assert.Null(Stored("D1" & u))
        Assert.Null(Stored("D2" & u))
        Assert.DoesNotContain("D2" & u, Rows())
    End Sub

    <Fact>
    Public Sub OpenHandsTheModelToTheCADSystem()
        ' The model file must exist on disk. The captured console output must hold its full path,
        ' folder plus file name.
        File.WriteAllText(folder & "o.prt", "")
        Add("O" & u, file:="o.prt")
        form = UI.OpenMain()
        SelectRow("O" & u)
        Dim output As New StringWriter
        Dim original As TextWriter = Console.Out
        Console.SetOut(output)
        Try
            Menu("mnuOpen")
        Finally
            ' Console output is put back in Finally even if the menu throws, so later tests keep
            ' the real console.
            Console.SetOut(original)
        End Try
        Assert.Contains(folder & "o.prt", output.ToString())
    End Sub

    <Fact>
    Public Sub AddMultipleComponentsFillsANewLibraryFromAFolderOfPartFiles()
        Dim original As String = cwOPTDEF.clsLocalOptions.Instance.DatabasePath
        File.WriteAllText(folder & "m" & u & ".prt", "")
        Try
            db.SetupCWLibrary(Path.Combine(TestEnv.Folder(), "new" & u), True)
            form = UI.OpenMain()
            ' An empty library shows "0/0".
            Assert.Equal("0/0", Ctl(Of Object)("lblCount").Text)
            ' Two queued answers: one fills txtFolder and presses Import in the dialog, the other
            ' clicks OK on the message that follows.
            UI.Answer(Sub(dialog) UI.Later(dialog, Sub()
                                                       UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtFolder").Text = folder
                                                       UI.Find(Of Button)(dialog, Function(b) b.Name = "btnImport").PerformClick()
                                                   End Sub), UI.Click("OK"))
            Menu("mnuAddExisting")
            ' The single part file becomes the only row, named after the file without its
            ' extension.
            Assert.Equal({"m" & u}, Rows())
            Assert.Equal(langStr(351, 1, 1, 0), UI.Messages.Last())
            ' The new row is selected, so Edit is enabled.
            Assert.True(Panel(Of Button)("btnEdit").Enabled)
        Finally
            db.SetupCWLibrary(original, True)
        End Try
    End Sub

    ''' <summary>Types the text into the Find dialog, presses Find Next, then Close.</summary>
    Private Function FindNextThenClose(ByVal text As String) As Action(Of Form)
        ' Text, Find Next and Close are done in that order, so the search runs before the dialog
        ' closes.
        Return Sub(dialog) UI.Later(dialog, Sub()
                                                UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtFindWhat").Text = text
                                                UI.Find(Of Button)(dialog, Function(b) b.Name = "btnFindNext").PerformClick()
                                                UI.Find(Of Button)(dialog, Function(b) b.Name = "btnClose").PerformClick()
                                            End Sub)
    End Function

    <Fact>
    Public Sub FindSelectsTheNextMatchingRow()
        Add("F1" & u)
        Add("F2" & u)
        form = UI.OpenMain()
        ' The text is in lower case while the row name starts with F2, so the match ignores case.
        UI.Answer(FindNextThenClose("f2" & u))
        Menu("mnuFind")
        Assert.Equal("F2" & u, List.SelectedItems.Cast(Of ListViewItem).Single().Text)
        Assert.Equal("F2" & u, Panel(Of TextBox)("txtName").Text)
    End Sub

    <Fact>
    Public Sub TextImportReadsEveryLayoutOnceAndExportWritesTheRowsBack()
        Dim csv As String = folder & "import.csv"
        Dim xrf As String = folder & "import.xrf"
        Dim exported As String = folder & "export.txt"
        Dim full As String = "P20" & u & ",PN20,lib/,p20.prt,cfg,0.8,7,R,3,0,0.3,2.5,90,0.5,RES,desc,acme,sup,10k,0603"
        ' Lines of 5, 6, 10, 13, 14, 15 and 20 fields, plus one line of three fields: eight lines,
        ' seven of them in a layout that is imported.
        File.WriteAllLines(csv, {"P5" & u & ",lib/,p5.prt,cfg,2.5", "P6" & u & ",lib/,p6.prt,cfg,2.5,2",
                                 "P10" & u & ",PN10,lib/,p10.prt,cfg,2.5,7,R,3,0", "P13" & u & ",PN13,lib/,p13.prt,cfg,2.5,7,R,3,0,1.5,2.5,90",
                                 "P14" & u & ",PN14,lib/,p14.prt,cfg,2.5,7,R,3,0,1.5,2.5,90,0.5", "P15" & u & ",PN15,lib/,p15.prt,cfg,2.5,7,R,3,0,1.5,2.5,90,0.5,RES",
                                 full, "three,fields,only"})
        ' An .xrf line is name=path\file, with an optional configuration after "|".
        File.WriteAllLines(xrf, {"x1" & u & "=lib\x1.prt|Top", "2x" & u & "=lib\x2.prt"})
        form = UI.OpenMain()

        ' Answers in order: the csv from the file dialog, Yes to a question, OK to the closing
        ' message.
        UI.Answer(UI.ChooseFile(csv), UI.Click("Yes"), UI.Click("OK"))
        Menu("mnuFromText")
        ' 8 and 7 match the eight lines read and the seven good layouts.
        Assert.Equal(langStr(351, 8, 7, 0), UI.Messages.Last())
        ' The chosen file's folder is saved in the INI under Options/LastCustomFolder.
        Assert.Equal(folder, cwLibrary.clsCREATEINI.Settings.IniReadValue("Options", "LastCustomFolder"))
        ' The seventeenth field, acme, becomes P20's value for built-in property 1.
        Assert.Equal("acme", db.GetComponentPropertiesValue(CInt(Stored("P20" & u).ID), db.GetAllProperties()(1).Key))
        UI.Answer(UI.ChooseFile(xrf, 5), UI.Click("OK"))
        Menu("mnuFromText")
        ' .xrf names are stored in upper case, so lookups upper-case them too.
        Dim x1 As clsComponent = Stored(("x1" & u).ToUpper)
        Assert.Equal({"lib\", "x1.prt", "Top", "1", "x"}, {x1.ShortPath, x1.FileName, x1.CADConfig, x1.CADSystem.ToString, x1.RefDesPrefix})
        ' A name starting with a digit gets RefDesPrefix "N". x1 above gets "x".
        Assert.Equal("N", Stored(("2x" & u).ToUpper).RefDesPrefix)
        Assert.Contains(("x1" & u).ToUpper, Rows())

        UI.Answer(UI.ChooseFile(exported, 2), UI.Click("OK"))
        Menu("mnuToText")
        Dim line As String = File.ReadAllLines(exported).First(Function(l) l.StartsWith("P20" & u & vbTab))
        ' The export writes tab-separated fields. StartsWith allows more columns after the twenty
        ' given.
        Assert.StartsWith(full.Replace(",", vbTab), line)

        UI.Answer(UI.ChooseFile(exported, 2), UI.Click("OK"))
        Menu("mnuFromText")
        Dim count As Integer = File.ReadAllLines(exported).Length
        ' Every exported line is already in the library, so the counts read count, 0, count.
        Assert.Equal(langStr(351, count, 0, count), UI.Messages.Last())
    End Sub

    <Fact>
    Public Sub DatabaseImportMergesTheComponentsNotYetInTheLibrary()
        Dim original As String = cwOPTDEF.clsLocalOptions.Instance.DatabasePath
        Dim other As String = Path.Combine(TestEnv.Folder(), "other" & u)
        Try
            ' The other library gets I1 and I2. The current one gets only I1 after the switch
            ' back, so the merge has one of each case.
            db.SetupCWLibrary(other, True)
            Add("I1" & u)
            Add("I2" & u)
        Finally
            db.SetupCWLibrary(original, True)
        End Try
        Add("I1" & u)
        form = UI.OpenMain()
        UI.Answer(UI.ChooseFile(Path.Combine(other, "ecadlib.db")), UI.Click("OK"))
        Menu("mnuFromDB")
        ' Two read, one new (I2), one present (I1).
        Assert.Equal(langStr(351, 2, 1, 1), UI.Messages.Last())
        Assert.Contains("I2" & u, Rows())
    End Sub

    <Fact>
    Public Sub DatabaseExportCopiesTheLibraryFile()
        Dim copy As String = folder & "copy.db"
        form = UI.OpenMain()
        UI.Answer(UI.ChooseFile(copy), UI.Click("OK"))
        Menu("mnuToDB")
        ' The export copies the library file byte for byte.
        Assert.Equal(File.ReadAllBytes(cwOPTDEF.clsLocalOptions.Instance.DatabasePath & "ecadlib.db"), File.ReadAllBytes(copy))
    End Sub

    <Fact>
    Public Sub RemoveUnreferencedDeletesTheComponentsWhoseModelIsMissing()
        File.WriteAllText(folder & "r.prt", "")
        Add("R1" & u, file:="r.prt")
        ' gone.prt is never written, so R2's model is missing and R2 is the only one of the two
        ' removed.
        Add("R2" & u, file:="gone.prt")
        form = UI.OpenMain()
        ' Yes confirms the removal, and OK closes the message after it.
        UI.Answer(UI.Click("Yes"), UI.Click("OK"))
        Menu("mnuRemove")
        Assert.NotNull(Stored("R1" & u))
        Assert.Null(Stored("R2" & u))
        Assert.DoesNotContain("R2" & u, Rows())
    End Sub

    <Fact>
    Public Sub HelpContentsShowsTheShippedPage()
        Dim shown As String = folder & "shown.txt"
        ' The script writes its first argument to shown.txt, so the test can read which page the
        ' help command opened.
        File.WriteAllText(folder & "viewer.sh", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & shown & """" & vbLf)
        Process.Start("chmod", "+x " & folder & "viewer.sh").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", folder & "viewer.sh")
        form = UI.OpenMain()
        Menu("mnuContents")
        ' Waits up to 100 pump rounds for the viewer to run, since it is a separate process.
        For wait As Integer = 1 To 100
            If File.Exists(shown) Then Exit For
            UI.Pump(50)
        Next
        Dim page As String = File.ReadAllText(shown).Trim()
        Assert.EndsWith("cwLibrary.htm", page)
        Assert.True(File.Exists(page))
    End Sub

    <Fact>
    Public Sub SearchBoxNarrowsTheListAndItsClearingWaysBringItBack()
        Add("Q1x" & u)
        Add("Q2y" & u)
        form = UI.OpenMain()
        Dim box As cwLibrary.DelayTextBox = Ctl(Of cwLibrary.DelayTextBox)("componentsSearchBox")
        ' A short delay, so pumping for 150 is long enough for the filter to run.
        box.Delay = 20
        box.Text = "x" & u
        UI.Pump(150)
        Assert.Equal({"Q1x" & u}, Rows())

        Menu("mnuSelectAllText")
        ' Select All then Delete Text empties the box, and the full list returns.
        Menu("mnuDeleteText")
        UI.Pump(150)
        Assert.Contains("Q2y" & u, Rows())

        box.Text = "y" & u
        UI.Pump(150)
        Assert.Equal({"Q2y" & u}, Rows())
        Ctl(Of Button)("btnClearComponentSearch").PerformClick()
        UI.Pump(150)
        Assert.Contains("Q1x" & u, Rows())
        ' The clear button also gives the search box focus.
        Assert.True(box.Focused)

        box.Text = "y" & u
        box.Focus()
        UI.Pump(150)
        ' Escape on the window clears the box too.
        UI.CallMember(form, "frmMain_KeyDown", form, New KeyEventArgs(Keys.Escape))
        UI.Pump(150)
        Assert.Equal("", box.Text)
        Assert.Contains("Q1x" & u, Rows())
    End Sub

    <Fact>
    Public Sub ColumnFiltersNarrowTogetherClearOneByOneAndFollowColumnWidthsAndScrolling()
        ' Two components share a device class and one differs, so the class filter shows two rows
        ' and the name filter then narrows them to one.
        Add("G1" & u, "CAPX" & u)
        Add("G2" & u, "CAPX" & u)
        Add("G3" & u, "RESX" & u)
        form = UI.OpenMain()
        Dim filters As Control.ControlCollection = Ctl(Of SplitContainer)("SplitContainerMain").Panel1.Controls
        Dim category As String = langStr(2125)
        Dim left As Integer = filters("btnFilter_" & category).Left
        List.Columns(0).Width += 40
        ' Filter buttons follow column widths: widening column 0 by 40 moves the category button
        ' 40 to the right.
        Assert.Equal(left + 40, filters("btnFilter_" & category).Left)

        CType(filters("btnFilter_" & category), Button).PerformClick()
        CType(filters("cbFilter_" & category), ComboBox).SelectedItem = "CAPX" & u
        ' Each filter combobox offers the values of its column.
        Assert.Equal({"G1" & u, "G2" & u}, Rows())
        CType(filters("btnFilter_" & langStr(383)), Button).PerformClick()
        CType(filters("cbFilter_" & langStr(383)), ComboBox).SelectedItem = "G2" & u
        Assert.Equal({"G2" & u}, Rows())

        CType(filters("btnClearFilter_" & langStr(383)), Button).PerformClick()
        ' Clearing the name filter keeps the category filter active.
        Assert.Equal({"G1" & u, "G2" & u}, Rows())
        CType(filters("btnClearFilter_" & category), Button).PerformClick()
        Assert.Contains("G3" & u, Rows())

        ' Three clicks on the right arrow of the list's horizontal scroll bar.
        List.Columns(0).Width = List.Width * 2
        UI.Pump(50)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The scroll bar is reached through ListView's private h_scroll field, and clicks go to
        ' its private mouse handlers.
        Dim bar As ScrollBar = CType(GetType(ListView).GetField("h_scroll", flags).GetValue(List), ScrollBar)
        Dim arrow As Drawing.Rectangle = CType(GetType(ScrollBar).GetProperty("SecondArrowArea", flags).GetValue(bar), Drawing.Rectangle)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, arrow.X + arrow.Width \ 2, arrow.Y + arrow.Height \ 2, 0)
        For n As Integer = 1 To 3
            GetType(ScrollBar).GetMethod("OnMouseDownSB", flags).Invoke(bar, {bar, click})
            GetType(ScrollBar).GetMethod("OnMouseUpSB", flags).Invoke(bar, {bar, click})
            UI.Pump(20)
        Next
        Assert.True(bar.Value > 0)
        ' The first column's button sits at its width minus 11 minus the scroll. A 1000-wide
        ' column scrolled by 30 puts it at 959.
        Assert.Equal(List.Columns(0).Width - 11 - bar.Value, filters("btnFilter_" & langStr(383)).Left)
    End Sub

    ''' <summary>Right-clicks the heading of the named column, as the context menu sees it.</summary>
    Private Sub RightClickHeading(ByVal heading As String)
        Dim column As ColumnHeader = List.Columns.Cast(Of ColumnHeader).First(Function(c) c.Text = heading)
        ' x is the widths of all columns to the left plus 5, which places the cursor just inside
        ' the heading.
        Dim x As Integer = List.Columns.Cast(Of ColumnHeader).Take(column.Index).Sum(Function(c) c.Width) + 5
        Cursor.Position = List.PointToScreen(New System.Drawing.Point(x, 5))
        Dim args As New System.ComponentModel.CancelEventArgs
        UI.CallMember(form, "mnuRHContext_Opening", List.ContextMenuStrip, args)
        ' On a heading the menu does not open. The handler cancels it and remembers which column
        ' was clicked.
        Assert.True(args.Cancel)
        Assert.Equal(column.Index, CInt(UI.Member(form, "rightClickedColIndex")))
    End Sub

    Private Function ChooseColumn(ByVal name As String) As Action(Of Form)
        Return Sub(dialog) UI.Later(dialog, Sub()
                                                ' Picks the property in the column dialog and
                                                ' confirms with OK.
                                                UI.Find(Of ComboBox)(dialog, Function(c) c.Name = "cbAddColumn").SelectedItem = name
                                                UI.Find(Of Button)(dialog, Function(b) b.Name = "btnOK").PerformClick()
                                            End Sub)
    End Function

    <Fact>
    Public Sub PropertyColumnsAreAddedRememberedChangedAndRemoved()
        Dim id As Integer = Add("C1" & u)
        db.AddNewCustomProperty("Col" & u)
        db.AddNewCustomProperty("Alt" & u)
        Dim keys As List(Of KeyValuePair(Of Integer, String)) = db.GetAllCustomProperties()
        db.AddNewCustomPropertyValue(id, keys.First(Function(k) k.Value = "Col" & u).Key, "v1")
        db.AddNewCustomPropertyValue(id, keys.First(Function(k) k.Value = "Alt" & u).Key, "v2")
        form = UI.OpenMain()
        UI.Answer(ChooseColumn("Col" & u))
        Ctl(Of Button)("btnAddNewPropertyColumn").PerformClick()
        ' The window is disposed and reopened, so the Col column has to come from the saved
        ' layout.
        form.Dispose()
        form = UI.OpenMain()
        Assert.Equal("v1", Cell("C1" & u, "Col" & u))

        RightClickHeading("Col" & u)
        UI.Answer(ChooseColumn("Alt" & u))
        Menu("mnuColHeaderChange")
        Assert.Equal("v2", Cell("C1" & u, "Alt" & u))
        ' Change puts the chosen property in place of the right-clicked column.
        Assert.DoesNotContain("Col" & u, List.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))

        RightClickHeading("Alt" & u)
        Menu("mnuColHeaderRemove")
        Assert.DoesNotContain("Alt" & u, List.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))

        ' A standard column changed or removed leaves every other column its own value.
        RightClickHeading(langStr(2125))
        UI.Answer(ChooseColumn("Col" & u))
        Menu("mnuColHeaderChange")
        Assert.Equal("v1", Cell("C1" & u, "Col" & u))
        RightClickHeading("Col" & u)
        Menu("mnuColHeaderRemove")
        Assert.Equal(Stored("C1" & u).Height.ToString, Cell("C1" & u, langStr(337)))
    End Sub

    Private Function NewProperty(ByVal name As String, ByVal value As String, ByVal toAll As Boolean) As Action(Of Form)
        Return Sub(dialog) UI.Later(dialog, Sub()
                                                UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtPropName").Text = name
                                                UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtPropValue").Text = value
                                                UI.Find(Of CheckBox)(dialog, Function(c) c.Name = "chkApplyToAllComp").Checked = toAll
                                                ' Show-in-table is always the opposite of
                                                ' apply-to-all here.
                                                UI.Find(Of CheckBox)(dialog, Function(c) c.Name = "chkShowPropInTable").Checked = Not toAll
                                                UI.Find(Of Button)(dialog, Function(b) b.Name = "btnOK").PerformClick()
                                            End Sub)
    End Function

    <Fact>
    Public Sub CustomPropertiesAreAddedFilteredEditedInThePanelAndDeleted()
        Dim k1 As Integer = Add("K1" & u)
        Dim k2 As Integer = Add("K2" & u)
        form = UI.OpenMain()
        SelectRow("K1" & u)
        UI.Answer(NewProperty("Finish" & u, "Red", False))
        Panel(Of Button)("btnAddProperty").PerformClick()
        Dim key As Integer = db.GetAllCustomProperties().First(Function(k) k.Value = "Finish" & u).Key
        Assert.Equal("Red", db.GetCustomComponentPropertiesValue(k1, key))
        ' Not applied to all, so K2 has no Finish value.
        Assert.Null(db.GetCustomComponentPropertiesValue(k2, key))
        UI.Answer(NewProperty("Coat" & u, "None", True))
        Panel(Of Button)("btnAddProperty").PerformClick()
        Dim coat As Integer = db.GetAllCustomProperties().First(Function(k) k.Value = "Coat" & u).Key
        Assert.Equal({"None", "None"}, {db.GetCustomComponentPropertiesValue(k1, coat), db.GetCustomComponentPropertiesValue(k2, coat)})
        ' Coat is applied to both components but not shown, so no column is added for it.
        Assert.DoesNotContain("Coat" & u, List.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))

        Dim filters As Control.ControlCollection = Ctl(Of SplitContainer)("SplitContainerMain").Panel1.Controls
        ' Finish was shown in the table, so it has its own filter button and combobox.
        CType(filters("btnFilter_Finish" & u), Button).PerformClick()
        CType(filters("cbFilter_Finish" & u), ComboBox).SelectedItem = "Red"
        Assert.Equal({"K1" & u}, Rows())
        CType(filters("btnClearFilter_Finish" & u), Button).PerformClick()

        SelectRow("K2" & u)
        ' The panel's text box for a custom property is named after the property.
        Dim box As TextBox = Panel(Of TextBox)("Finish" & u)
        box.Focus()
        box.Text = "Blue"
        ' Moving focus away from the box is what saves its text for K2.
        Panel(Of TextBox)("txtName").Focus()
        UI.Pump(50)
        Assert.Equal("Blue", db.GetCustomComponentPropertiesValue(k2, key))
        SelectRow("K1" & u)
        ' Selecting K1 reloads the same box with K1's value.
        Assert.Equal("Red", box.Text)

        ' The property to delete is picked in the column dialog and then confirmed with Yes.
        UI.Answer(ChooseColumn("Finish" & u), UI.Click("Yes"))
        Panel(Of Button)("btnDeleteProperty").PerformClick()
        Assert.DoesNotContain("Finish" & u, db.GetAllCustomProperties().Select(Function(k) k.Value))
        Assert.Null(db.GetCustomComponentPropertiesValue(k2, key))
        Assert.DoesNotContain("Finish" & u, List.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
    End Sub

    <Fact>
    Public Sub SelectAllSelectsEveryRow()
        Add("A1" & u)
        Add("A2" & u)
        form = UI.OpenMain()
        Menu("mnuSelectAll")
        ' Select All selects every row, so the two counts are equal.
        Assert.Equal(List.Items.Count, List.SelectedItems.Count)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowWithTheDialogsItKeepsAndTellsTheCaller()
        Dim changes As Integer = 0
        form = UI.OpenMain()
        AddHandler form.LibraryInfoChanged, Sub() changes += 1
        ' Find with no match leaves a message box owned by the kept Find dialog.
        UI.Answer(FindNextThenClose("zzz" & u), UI.Click("OK"))
        Menu("mnuFind")
        ' The no-match message comes from langStr(3204) with the searched text.
        Assert.Equal(langStr(3204, "zzz" & u), UI.Messages.Last())
        Menu("mnuExit")
        Assert.True(form.IsDisposed)
        ' Exit disposes the Find dialog the window keeps, as well as the window.
        Assert.True(Ctl(Of Form)("objFind").IsDisposed)
        ' Exit raises LibraryInfoChanged once even though nothing was edited.
        Assert.Equal(1, changes)
    End Sub

End Class
