Imports cwDatabase
Imports cwLanguage
Imports cwUDTDEF

''' <summary>
''' The jobs of the library window, each through frmMain as the program's start creates it.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly db As clsLibrary = clsLibrary.Instance
    Private ReadOnly u As String = Guid.NewGuid().ToString("N").Substring(0, 6)
    Private ReadOnly folder As String
    Private form As cwLibrary.frmMain

    Public Sub New()
        folder = Directory.CreateDirectory(Path.Combine(TestEnv.Folder(), "parts" & u)).FullName & Path.DirectorySeparatorChar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Answer()
        If form IsNot Nothing Then form.Dispose()
    End Sub

    ''' <summary>Adds a component whose model file is file (in the test's folder) and returns its ID.</summary>
    Private Function Add(ByVal name As String, Optional ByVal deviceClass As String = "RES", Optional ByVal file As String = "") As Integer
        Dim id As Integer, ver As Double
        db.AddComponentAsText(False, name, name & "-PN", folder, file, "", "2.5", "0", "R", 3, 0, 0, 0, 0, 0, 0, deviceClass)
        db.FindComponent(name, name & "-PN", "2.5", "0", id, ver, "")
        Return id
    End Function

    Private Function Stored(ByVal name As String) As clsComponent
        Dim completed As Boolean
        Return db.GetAllComponents(completed).FirstOrDefault(Function(c) c.Name = name)
    End Function

    Private Function Ctl(Of T)(ByVal name As String) As T
        Return CType(UI.Member(form, name), T)
    End Function

    Private ReadOnly Property List As ListView
        Get
            Return Ctl(Of ListView)("ComponentList")
        End Get
    End Property

    Private Function Rows() As List(Of String)
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
    End Function

    Private Function Panel(Of T As Control)(ByVal name As String) As T
        Return UI.Find(Of T)(Ctl(Of Control)("ctlComponent"), Function(c) c.Name = name)
    End Function

    Private Sub SelectRow(ByVal name As String)
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).Selected = True
        UI.Pump(20)
    End Sub

    Private Sub Menu(ByVal name As String)
        Ctl(Of ToolStripItem)(name).PerformClick()
        UI.Pump(100)
    End Sub

    <Fact>
    Public Sub StartListsTheLibrarySortedWithTranslatedHeadingsAndShowsTheFirstRow()
        Add("B" & u, "CAP")
        Add("A" & u)
        form = UI.OpenMain()

        Assert.Equal({langStr(383), langStr(382), langStr(2125), langStr(337), langStr(337) & " (" & langStr(1014) & ")"}, List.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray())
        Assert.Equal(langStr(793), Ctl(Of ToolStripItem)("mnuFile").Text)
        Assert.Contains("A" & u, Rows())
        Assert.Equal(Rows().OrderBy(Function(r) r, StringComparer.CurrentCulture).ToList(), Rows())
        Assert.True(List.Items(0).Selected)
        Assert.Equal("1/" & List.Items.Count, Ctl(Of Object)("lblCount").Text)
        Assert.Equal(List.Items(0).Text, Panel(Of TextBox)("txtName").Text)
        Assert.False(Panel(Of Button)("btnOK").Enabled)
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsDetailsAndPosition()
        Add("S1" & u)
        Add("S2" & u, "IND")
        form = UI.OpenMain()
        SelectRow("S2" & u)
        Dim index As Integer = Rows().IndexOf("S2" & u)

        Assert.Equal((index + 1) & "/" & List.Items.Count, Ctl(Of Object)("lblCount").Text)
        Assert.Equal("IND", Panel(Of TextBox)("txtDeviceClass").Text)
        Assert.Equal("S2" & u & "-PN", Panel(Of TextBox)("txtPartNumber").Text)
    End Sub

    <Fact>
    Public Sub AddSavesTheNewComponentFromThePanel()
        form = UI.OpenMain()
        UI.CallMember(form, "mnuRHNew_Click", Nothing, EventArgs.Empty)
        Panel(Of TextBox)("txtName").Text = "N" & u
        Panel(Of TextBox)("txtHeight").Text = "1.5"
        Panel(Of Button)("btnOK").PerformClick()
        UI.Pump(50)

        Assert.Equal(1500, Stored("N" & u).Height)
        Assert.Contains("N" & u, Rows())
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
        Assert.NotNull(Stored("E2" & u))
        Assert.Null(Stored("E" & u))
        Assert.Contains("E2" & u, Rows())
        Assert.Equal(1, changes)

        SelectRow("E2" & u)
        Panel(Of Button)("btnEdit").PerformClick()
        Panel(Of TextBox)("txtName").Text = "E3" & u
        Panel(Of Button)("btnCancel").PerformClick()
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
        List.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "D2" & u).Selected = True

        UI.Answer(UI.Click("No"))
        UI.CallMember(form, "ComponentList_KeyDown", List, New KeyEventArgs(Keys.Delete))
        Assert.NotNull(Stored("D1" & u))

        UI.Answer(UI.Click("Yes"))
        Menu("mnuDelete")
        Assert.Null(Stored("D1" & u))
        Assert.Null(Stored("D2" & u))
        Assert.DoesNotContain("D2" & u, Rows())
    End Sub

    <Fact>
    Public Sub OpenHandsTheModelToTheCADSystem()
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
            Console.SetOut(original)
        End Try
        Assert.Contains(folder & "o.prt", output.ToString())
    End Sub

    <Fact>
    Public Sub AddMultipleComponentsAddsThePartFilesOfAFolder()
        File.WriteAllText(folder & "m" & u & ".prt", "")
        form = UI.OpenMain()
        UI.Answer(Sub(dialog) UI.Later(dialog, Sub()
                                                   UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtFolder").Text = folder
                                                   UI.Find(Of Button)(dialog, Function(b) b.Name = "btnImport").PerformClick()
                                               End Sub), UI.Click("OK"))
        Menu("mnuAddExisting")
        Assert.Contains("m" & u, Rows())
        Assert.Equal(langStr(351, 1, 1, 0), UI.Messages.Last())
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextMatchingRow()
        Add("F1" & u)
        Add("F2" & u)
        form = UI.OpenMain()
        UI.Answer(Sub(dialog) UI.Later(dialog, Sub()
                                                   UI.Find(Of TextBox)(dialog, Function(t) t.Name = "txtFindWhat").Text = "f2" & u
                                                   UI.Find(Of Button)(dialog, Function(b) b.Name = "btnFindNext").PerformClick()
                                                   UI.Find(Of Button)(dialog, Function(b) b.Name = "btnClose").PerformClick()
                                               End Sub))
        Menu("mnuFind")
        Assert.Equal("F2" & u, List.SelectedItems.Cast(Of ListViewItem).Single().Text)
        Assert.Equal("F2" & u, Panel(Of TextBox)("txtName").Text)
    End Sub

End Class
