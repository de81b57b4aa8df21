' Sets up the main component library window and fills it on first display. The constructor
' translates labels through TranslateForm, loads list icons, sets column widths from the
' match-name option, and calls CreateFilterControls once per column, in column order. This makes
' one combo box, one filter button and one clear button for each column, stored in three parallel
' lists where index i belongs to column i. When the form is first shown, BuildComponentList loads
' the rows, and SetFilterControlPositions places the filter controls over the column headers using
' the widths set earlier. A clone of every row is then kept in copyOfComponentList.
Imports cwCadFunctions
Imports System.Collections.Generic
Imports System.Diagnostics.CodeAnalysis
Imports cwUDTDEF
Imports cwOPTDEF
Imports DevComponents.DotNetBar
Imports System.Linq
Imports cwDatabase
Imports cwLanguage
Imports Microsoft.Win32
Imports Image = System.Drawing.Image
Imports Point = System.Drawing.Point
Imports Font = System.Drawing.Font

Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' When True, the constructor replaces the contents of ImageList1 with eight resource images,
    ''' so their add order sets the image indexes.
    ''' </summary>
    Dim UseNewIcons As Boolean = True
    ''' <summary>
    ''' The settings file path lies under the roaming application data folder, in a CircuitWorks
    ''' subfolder.
    ''' </summary>
    Dim iniFileObj As clsCREATEINI = New clsCREATEINI(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\CircuitWorks\cwSettings.ini")
    ''' <summary>
    ''' Starts at -1, which is outside any valid column index.
    ''' </summary>
    Dim rightClickedColIndex As Integer = -1

    Dim filteredComponentList As New ListView
    ''' <summary>
    ''' Filled in frmMain_Shown with a clone of every row of ComponentList as it stands after the
    ''' first build and sort.
    ''' </summary>
    Dim copyOfComponentList As New ListView

    ' Array lists to hold the arrays of combo box and filter button controls
    Dim cbBoxControls As New ArrayList
    ''' <summary>
    ''' filterBtnControls and clearFilterBtnControls run parallel to cbBoxControls: entry i of each
    ''' list belongs to column i of ComponentList.
    ''' </summary>
    Dim filterBtnControls As New ArrayList
    Dim clearFilterBtnControls As New ArrayList

    ' This is to hold the instance of the clsLibrary class
    Dim objDatabase As clsLibrary = clsLibrary.Instance

    ''' <summary>
    ''' BuildComponentList resets this to True before it sorts by column 0.
    ''' </summary>
    Dim SortAscending As Boolean = True
    ' Global for application name
    Dim AppName As String = "" 'the app name is held on every form so that it can be updated

    ' Resource manager for the list's icons
    Private rm As Resources.ResourceManager = New Resources.ResourceManager("cwlibrary.resImages", System.Reflection.Assembly.GetExecutingAssembly())
    '==================================================================================================

    '--------------------------------------------------------------------------------------------------
    Public Sub New()
        '=====================================================================================================
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set right after InitializeComponent, so this value replaces any value set in the
        ' designer.
        componentsSearchBox.Delay = 1000
        'Add any initialization after the InitializeComponent() call.
        Cursor = Cursors.WaitCursor
        ' Runs before the column setup below, because the header texts it writes become part of
        ' the filter control names and decide which filter buttons are hidden.
        TranslateForm() 'get labels in form from language file

        ' Images are added in a fixed order: component, warning, ignore and PDM, then the same
        ' four for mechanical parts.
        If UseNewIcons = True Then
            ImageList1.Images.Clear()
            ImageList1.Images.Add(CType(rm.GetObject("I_CWTypeComponent_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWComponentWarning_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWComponentIgnore_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWChipPDM2_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("Mechanical_cpt_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWMechanicalCptWarning_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWMechanicalCptIgnore_20"), Image))
            ImageList1.Images.Add(CType(rm.GetObject("I_CWMechanicalCptFromPDM_20"), Image))
        End If
        ' The clear button goes to the back and the search picture takes its exact bounds, so the
        ' picture shows in that spot.
        btnClearComponentSearch.SendToBack()
        Dim clearButtonBounds As Rectangle = btnClearComponentSearch.Bounds
        PictureSearch.SetBounds(clearButtonBounds.X, clearButtonBounds.Y, clearButtonBounds.Width, clearButtonBounds.Height)
        PictureSearch.Show()
        Dim ctrlNewToolTip As ToolTip = New ToolTip()
        ctrlNewToolTip.SetToolTip(btnAddNewPropertyColumn, langStr(2137))

        ' A width of 0 hides a column. For example, PartNumber shows Part No. at 150 and Category
        ' at 100 and hides the rest. Column 4 is hidden in every case, and column 3 is shown only
        ' for ModelDefinitionName. Any other option value leaves the designer widths as they are.
        Select Case clsOptions.Instance.MatchNameBy
            Case clsOptions.cwMatchNameBy.PartNumber
                ComponentList.Columns(0).Width = 150
                ComponentList.Columns(1).Width = 0
                ComponentList.Columns(2).Width = 100
                ComponentList.Columns(3).Width = 0
                ComponentList.Columns(4).Width = 0
            Case clsOptions.cwMatchNameBy.PartName
                ComponentList.Columns(0).Width = 150
                ComponentList.Columns(1).Width = 100
                ComponentList.Columns(2).Width = 100
                ComponentList.Columns(3).Width = 0
                ComponentList.Columns(4).Width = 0
            Case clsOptions.cwMatchNameBy.Description
                ComponentList.Columns(0).Width = 0
                ComponentList.Columns(1).Width = 100
                ComponentList.Columns(2).Width = 100
                ComponentList.Columns(3).Width = 0
                ComponentList.Columns(4).Width = 0
            Case clsOptions.cwMatchNameBy.ModelDefinitionName
                ComponentList.Columns(0).Width = 150
                ComponentList.Columns(1).Width = 0
                ComponentList.Columns(2).Width = 100
                ComponentList.Columns(3).Width = 100
                ComponentList.Columns(4).Width = 0
        End Select
        ' Creates the import and find forms here and keeps them in the form's fields.
        objImportPartForm = New frmImportPart
        objFind = New frmFind
        ctlComponent.SetDisplayMode(cwPropertiesCtl.ctlComponent.PropDisplayStyle.pdsCompact)
        EnableEditWindow(False)

        ' Filter controls are created in column order, so list index and column index match for
        ' SetFilterControlPositions.
        For Counter As Integer = 0 To ComponentList.Columns.Count - 1
            Call CreateFilterControls(ComponentList.Columns(Counter).Text)
        Next

        Cursor = Cursors.Default

    End Sub 'New


    ''' <summary>
    ''' Builds the three filter controls for one column, named and tagged with a prefix plus the
    ''' column header text, and appends them to the parallel lists. Every control starts hidden, so
    ''' nothing shows until later code reveals it.
    ''' </summary>
    Private Sub CreateFilterControls(ByVal fltrCtrlColName As String)

        Dim cbFilterCompList As New ComboBox
        cbFilterCompList.Name = "cbFilter_" & fltrCtrlColName
        cbFilterCompList.Tag = "cbFilter_" & fltrCtrlColName
        ' The combo box starts disabled, hidden and read-only (DropDownList), with a fixed
        ' drop-down height of 105.
        cbFilterCompList.Enabled = False
        cbFilterCompList.DropDownStyle = ComboBoxStyle.DropDownList
        cbFilterCompList.FlatStyle = FlatStyle.Flat
        cbFilterCompList.Hide()
        cbFilterCompList.DropDownHeight = 105
        AddHandler cbFilterCompList.SelectedIndexChanged, AddressOf FilterComboBox_SelectedIndexChanged
        AddHandler cbFilterCompList.DropDown, AddressOf FilterComboBox_AdjustComboBoxWidth
        cbBoxControls.Add(cbFilterCompList)

        Dim btnFilterComp As New Button
        btnFilterComp.Name = "btnFilter_" & fltrCtrlColName
        btnFilterComp.Tag = "btnFilter_" & fltrCtrlColName
        btnFilterComp.Width = 11
        btnFilterComp.Height = 11
        btnFilterComp.FlatStyle = FlatStyle.Flat
        btnFilterComp.FlatAppearance.BorderSize = 0
        btnFilterComp.BackColor = Color.Transparent
        btnFilterComp.BackgroundImage = My.Resources.resImages.filter_11x11
        btnFilterComp.BackgroundImageLayout = ImageLayout.None
        btnFilterComp.ImageAlign = ContentAlignment.MiddleCenter
        'units in thou and mm and inch columns should not show the filter dropdown button but keep for code structure
        If fltrCtrlColName.Equals(langStr(337)) Or
            fltrCtrlColName.ToUpper.Equals((langStr(337) & " (" & langStr(1014) & ")").ToUpper) Or
            fltrCtrlColName.ToUpper.Equals((langStr(337) & " (" & langStr(1015) & ")").ToUpper) Or
            fltrCtrlColName.ToUpper.Equals((langStr(337) & " (INCH)").ToUpper) Then
            ' The plain size header is compared exactly, and the unit variants ignore case. For
            ' example, in thou mode column 4 reads langStr(337) & " (" & langStr(1015) & ")",
            ' which matches the second test. The button is still added to its list, so the indexes
            ' stay aligned.
            btnFilterComp.Hide()
        End If
        ' A new ToolTip object is made for each button and kept in the shared filterToolTip field.
        filterToolTip = New ToolTip()
        filterToolTip.SetToolTip(btnFilterComp, langStr(2158))

        ' Both buttons use shared handlers, so the handlers can tell which column was clicked only
        ' from the sender's Name or Tag.
        AddHandler btnFilterComp.Click, AddressOf FilterButton_Click
        filterBtnControls.Add(btnFilterComp)

        Dim btnClearFilterComp As New Button
        btnClearFilterComp.Name = "btnClearFilter_" & fltrCtrlColName
        btnClearFilterComp.Tag = "btnClearFilter_" & fltrCtrlColName
        btnClearFilterComp.Width = 16
        btnClearFilterComp.Height = 16
        btnClearFilterComp.FlatStyle = FlatStyle.Flat
        btnClearFilterComp.FlatAppearance.BorderSize = 0
        btnClearFilterComp.BackColor = Color.Transparent
        btnClearFilterComp.BackgroundImage = My.Resources.resImages.Close_16x16
        btnClearFilterComp.BackgroundImageLayout = ImageLayout.None
        btnClearFilterComp.ImageAlign = ContentAlignment.MiddleCenter
        ' The clear button starts hidden, unlike the filter button.
        btnClearFilterComp.Hide()

        filterToolTip = New ToolTip()
        filterToolTip.SetToolTip(btnClearFilterComp, langStr(2159))

        AddHandler btnClearFilterComp.Click, AddressOf ClearFilterButton_Click

        clearFilterBtnControls.Add(btnClearFilterComp)

    End Sub

    ''' <summary>
    ''' Reads the language and application name from the options, then sets the title, menu texts
    ''' and column headers. It also picks ScaleFactor from the display units: thou and inch are
    ''' matched, and any other unit falls to mm.
    ''' </summary>
    Private Sub TranslateForm()

        CurrentLanguage = clsOptions.Instance.CurrentLanguage
        AppName = clsOptions.Instance.AppName
        ' The same title is set again by BuildComponentList when the list ends up empty.
        Text = AppName & " " & langStr(333)

        'File Menu
        mnuFile.Text = langStr(793)
        mnuOpen.Text = langStr(794)
        mnuNew.Text = langStr(1250)
        mnuAddExisting.Text = langStr(1791)
        mnuEdit.Text = langStr(796)
        mnuDelete.Text = langStr(797)
        mnuExit.Text = langStr(799)
        'Tools Menu
        mnuTools.Text = langStr(621)
        mnuFind.Text = langStr(803)
        mnuImportData.Text = langStr(1247)
        mnuFromText.Text = langStr(1248)
        mnuFromDB.Text = langStr(1249)
        mnuExport.Text = langStr(798)
        mnuToText.Text = langStr(1252)
        mnuToDB.Text = langStr(1253)
        mnuRemove.Text = langStr(804)
        'Help Menu
        mnuHelp.Text = langStr(805)
        mnuContents.Text = langStr(806)
        'Right Click Menu
        mnuRHOpen.Text = langStr(794)
        mnuRHNew.Text = langStr(795)
        mnuRHEdit.Text = langStr(796)
        mnuRHDelete.Text = langStr(797)
        mnuSelectAll.Text = langStr(935)
        mnuRHFind.Text = langStr(803)

        mnuColHeaderRemove.Text = langStr(2156)
        mnuColHeaderChange.Text = langStr(2157)

        'column headings
        ComponentList.Columns(0).Text = langStr(383) 'Part No.
        ComponentList.Columns(1).Text = langStr(382) 'Part Name
        ComponentList.Columns(2).Text = langStr(2125) ' Catagory 
        ' Column 3 gets the plain size label. Column 4 adds a unit suffix, and the hide test in
        ' CreateFilterControls depends on that suffix.
        ComponentList.Columns(3).Text = langStr(337)
        Select Case clsOptions.Instance.DisplayUnits
            Case clsOptions.cwUNITS.thou
                ScaleFactor = UnitsThou
                'thou    
                ComponentList.Columns(4).Text = langStr(337) & " (" & langStr(1015) & ")" 'Size(thou)

            Case clsOptions.cwUNITS.inch
                ScaleFactor = UnitsInch
                'inch    
                ComponentList.Columns(4).Text = langStr(337) & " (INCH)" 'Size(inch)
            Case Else
                ScaleFactor = UnitsMM
                'mm
                ComponentList.Columns(4).Text = langStr(337) & " (" & langStr(1014) & ")" 'Size(mm)
        End Select

    End Sub

    ''' <summary>
    ''' DoEvents lets the form finish painting before the load, which may take some time. If the
    ''' database location changed, the library is set up again and file paths are not checked.
    ''' Otherwise the integrity option decides whether paths are checked.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '----------------------------------------------------------------------------------
        Application.DoEvents()
        If objDatabase.DBLocationChanged Then
            objDatabase.SetupCWLibrary("", True)
            BuildComponentList(False)
        Else
            BuildComponentList(clsOptions.Instance.ComponentLibrayIntegrity)
        End If
        ' Runs after the list is built and before the first item is selected below.
        SetCustomPropertyControls()
        ' With rows present, the list is sorted by column 0, the first row is selected and the
        ' property editing buttons are enabled. With no rows, the property control is cleared and
        ' those buttons are disabled.
        If ComponentList.Items.Count > 0 Then
            Call SortColumns(0)
            'highlight the first item
            ComponentList.Items(0).Selected = True
            ctlComponent.EnableEditPropertyButton(True)
            ctlComponent.EnableAddNewCustomPropertyButton(True)
            ctlComponent.EnableDeleteCustomPropertyButton(True)
        Else
            ctlComponent.ClearControl()
            ctlComponent.EnableEditPropertyButton(False)
            ctlComponent.EnableAddNewCustomPropertyButton(False)
            ctlComponent.EnableDeleteCustomPropertyButton(False)
        End If
        ' Runs after the list is built so that the current column widths are used for placement.
        SetFilterControlPositions()
        'Initialize the copy of the master comp list with a clone of actual list
        copyOfComponentList.Items.Clear()
        For Each item As ListViewItem In ComponentList.Items
            lvItemClone = CType(item.Clone, ListViewItem)
            copyOfComponentList.Items.Add(lvItemClone)
        Next item
    End Sub
    '--------------------------------------------------------------------------------------------------

    Private Sub SetFilterControlPositions()
        ' For column i, the combo box x is panel.X plus the sum of the widths of columns before i,
        ' plus 8, and its width is the column width minus 25. The buttons sit against the column's
        ' right edge. For example, with widths 150, 0 and 100, column 2 gets its combo at panel.X
        ' + 158 with width 75, its filter button at panel.X + 239 and its clear button at panel.X
        ' + 234. Any exception, such as lists of unequal length, is shown in a message box.
        Dim columns As ListView.ColumnHeaderCollection = ComponentList.Columns
        Dim columnWidth As Integer = columns(0).Width
        Dim panel As Rectangle = SplitContainerMain.Panel1.Bounds
        Try
            For i As Integer = 0 To cbBoxControls.Count - 1
                Dim filterComboCtrl As ComboBox = CType(cbBoxControls(i), ComboBox)
                Dim filterBtnCtrl As Button = CType(filterBtnControls(i), Button)
                Dim clearFilterBtnCtrl As Button = CType(clearFilterBtnControls(i), Button)
                ' Column 0 starts at the panel edge, so no width sum is needed.
                If i = 0 Then
                    filterComboCtrl.Location = New Point(panel.X + 8, panel.Y + 3)
                    filterComboCtrl.Width = columns(i).Width - 25
                    SplitContainerMain.Panel1.Controls.Add(filterComboCtrl)

                    filterBtnCtrl.Location = New Point(columns(i).Width - 11, panel.Y + 32)
                    SplitContainerMain.Panel1.Controls.Add(filterBtnCtrl)
                    filterBtnCtrl.BringToFront()

                    clearFilterBtnCtrl.Location = New Point(columns(i).Width - 16, panel.Y + 6)
                    SplitContainerMain.Panel1.Controls.Add(clearFilterBtnCtrl)
                Else
                    Dim colCount As Integer = 0
                    Dim colWidth As Integer = 0
                    Dim filterXOffsetTotal As Integer = 0

                    ' Sums the widths of columns 0 to i - 1, which gives the left edge of column
                    ' i.
                    While (colCount < i)
                        colWidth = colWidth + columns(colCount).Width
                        colCount += 1
                    End While
                    filterComboCtrl.Location = New Point(panel.X + colWidth + 8, panel.Y + 3)
                    filterComboCtrl.Width = columns(i).Width - 25
                    SplitContainerMain.Panel1.Controls.Add(filterComboCtrl)

                    colCount = 0
                    ' Sums the widths of columns 0 to i, which gives the right edge of column i.
                    ' The buttons are then moved left by their own width: 11 for the filter
                    ' button, 16 for the clear button.
                    While (colCount < i + 1)
                        filterXOffsetTotal = filterXOffsetTotal + columns(colCount).Width
                        colCount += 1
                    End While

                    filterBtnCtrl.Location = New Point(panel.X + filterXOffsetTotal - 11, panel.Y + 32)
                    SplitContainerMain.Panel1.Controls.Add(filterBtnCtrl)
                    filterBtnCtrl.BringToFront()

                    clearFilterBtnCtrl.Location = New Point(panel.X + filterXOffsetTotal - 16, panel.Y + 6)
                    SplitContainerMain.Panel1.Controls.Add(clearFilterBtnCtrl)
                End If
            Next i
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    '--------------------------------------------------------------------------------------------------
    Private Sub BuildComponentList(ByVal CheckPaths As Boolean)
        '---------------------------------------------------------------------------------
        Dim objComponentArray() As clsComponent
        ' Output of GetAllComponents, which reports whether the read finished.
        Dim wasCompleted As Boolean

        Try
            ' The IsSwXDotWorks option turns path checking off whatever the caller passed in.
            If clsOptions.Instance.IsSwXDotWorks Then CheckPaths = False
            Cursor = Cursors.WaitCursor
            ' The list is cleared first, so a failed or unfinished read leaves it empty rather
            ' than stale.
            ComponentList.Items.Clear()

            lblFeedback.Text = langStr(1278) 'Loading Component List

            ' Lets the feedback label repaint before the database call, which may block.
            Application.DoEvents()

            objComponentArray = objDatabase.GetAllComponents(wasCompleted)

            ' Rows are added only when wasCompleted is True after GetAllComponents. Otherwise the
            ' list stays empty and the menus below are disabled.
            If wasCompleted Then
                If CheckPaths = True Then
                    lblFeedback.Text = langStr(338) 'Checking for missing files
                    Refresh()
                End If

                ' Each component is turned into one new row by RefreshComponentListItem, which is
                ' also given CheckPaths.
                For lp As Integer = 0 To UBound(objComponentArray)
                    Dim objLVItem As New ListViewItem
                    RefreshComponentListItem(objLVItem, objComponentArray(lp), CheckPaths)
                    ComponentList.Items.Add(objLVItem)
                Next lp

            End If

            ' The menus that act on components are enabled only when at least one row exists, and
            ' the whole set is switched together.
            If ComponentList.Items.Count > 0 Then
                mnuOpen.Enabled = True
                mnuRHOpen.Enabled = True
                mnuRHEdit.Enabled = True
                mnuEdit.Enabled = True
                mnuRHDelete.Enabled = True
                mnuDelete.Enabled = True
                mnuRHFind.Enabled = True
                mnuSelectAll.Enabled = True
                mnuExport.Enabled = True
                mnuRemove.Enabled = True
                ' Shows the count as "1/N", with N the row count, for example "1/42".
                lblCount.Text = "1/" & CType(ComponentList.Items.Count, String)
                SortAscending = True
                Call SortColumns(0)
            Else
                mnuOpen.Enabled = False
                mnuRHOpen.Enabled = False
                mnuRHEdit.Enabled = False
                mnuEdit.Enabled = False
                mnuRHDelete.Enabled = False
                mnuDelete.Enabled = False
                mnuRHFind.Enabled = False
                mnuSelectAll.Enabled = False
                mnuExport.Enabled = False
                mnuRemove.Enabled = False
                lblCount.Text = "0/0"
                ' With no rows, the title goes back to its plain form and the property control is
                ' cleared.
                Text = AppName & " " & langStr(333)
                ctlComponent.ClearControl()
            End If
        Catch ex As Exception
            ' Any failure is reported in a warning box, and the list keeps whatever rows were
            ' added before the error.
            MessageBoxEx.Show(langStr(339) & " " & ex.ToString, AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The Finally block clears the feedback text and restores the cursor on every path,
            ' errors included.
            lblFeedback.Text = ""
            Cursor = Cursors.Default
        End Try
    End Sub
    '--------------------------------------------------------------------------------------------------
End Class
'==================================================================================================
