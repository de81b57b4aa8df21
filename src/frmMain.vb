Imports DevComponents.DotNetBar
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuCutText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAllText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddNewPropertyColumn As System.Windows.Forms.Button
    Friend WithEvents mnuColHeaderContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuColHeaderRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColHeaderChange As System.Windows.Forms.ToolStripMenuItem

#Region "Private Data Members"

    Private filterToolTip As ToolTip
    Private lvItemClone As ListViewItem

    ' This is the name of the filter combo that keeps all its choices while the others are narrowed
    Private baseFilterName As String

    ' This is to instantiate the edited component
    Private objEditedComponent As cwUDTDEF.clsComponent

    ' This is used to load the component list
    Private objComponentsFromDatabase() As cwUDTDEF.clsComponent ' An object array of components

    ''' <summary>
    ''' SortingColumn is Nothing until a sort first sets it.
    ''' </summary>
    Private SortingColumn As ColumnHeader

    Private AddMode As Boolean, EditMode As Boolean

    ''' <summary>
    ''' ScaleFactor is 0.0 until it is assigned.
    ''' </summary>
    Private ScaleFactor As Double
    ''' <summary>
    ''' The unit constants are millimetres per unit, so multiplying a length by one gives
    ''' millimetres. For example, 100 thou × 0.0254 = 2.54 mm, and 2 inch × 25.4 = 50.8 mm.
    ''' </summary>
    Const UnitsThou As Double = 0.0254
    Const UnitsMM As Double = 1.0
    Const UnitsInch As Double = 25.4

    Dim firstSelectedListViewItem As System.Windows.Forms.ListViewItem

    ''' <summary>
    ''' These dialog form references stay Nothing until an instance is assigned.
    ''' </summary>
    Dim objNewCustomProp As frmNewCustomProperty
    Dim objAddPropertyColumn As frmAddPropertyColumn
    Dim objImportPartForm As frmImportPart

    ''' <summary>
    ''' WithEvents lets frmFind events be handled through Handles clauses. Assigning a new instance
    ''' moves those handlers to it, and setting Nothing detaches them.
    ''' </summary>
    Dim WithEvents objFind As frmFind

#End Region
#Region "Constant Data Members"
    ''' <summary>
    ''' The two bounds leave room for 5 columns between the minimum of 15 and the maximum of 20.
    ''' </summary>
    Private Const COMPONENTS_TABLE_MIN_COLUMNS As Integer = 15
    Private Const COMPONENTS_TABLE_MAX_COLUMNS As Integer = 20
#End Region

    ''' <summary>
    ''' RaiseEvent with no subscribers does nothing, so the event can be raised before anyone
    ''' attaches a handler.
    ''' </summary>
    Public Event LibraryInfoChanged As LibraryInfoChangedEventHandler

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose always runs, even if disposing the
        ' designer-created components throws. When disposing is False the call comes from the
        ' finalizer, so the managed components are left alone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then
                ' The dialogs the window keeps go with it: left to their finalizers, Mono would lay
                ' them out again at process end, after their fonts are gone.
                For Each dialog As Form In New Form() {objFind, objImportPartForm, objNewCustomProp, objAddPropertyColumn}
                    If dialog IsNot Nothing Then dialog.Dispose()
                Next
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Component list and panel"

    ''' <summary>
    ''' Fills one row from a component, each column by which column it is, wherever it stands: the
    ''' designer's five columns with Name, PartNumber, DeviceClass, the height as the component holds
    ''' it and the height in display units, any other column by its heading. The icon is
    ''' electrical (0-3) or mechanical (4-7): normal, model file missing (only when checkPaths),
    ''' no model file at all.
    ''' </summary>
    Private Sub RefreshComponentListItem(ByVal item As ListViewItem, ByVal component As cwUDTDEF.clsComponent, ByVal checkPaths As Boolean)
        Dim standardColumns() As ColumnHeader = {ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader4, ColumnHeader5}
        Dim standardValues() As String = {component.Name, component.PartNumber, component.DeviceClass, component.Height.ToString, (component.Height / 1000 / ScaleFactor).ToString}
        item.SubItems.Clear()
        For column As Integer = 0 To ComponentList.Columns.Count - 1
            Dim standard As Integer = Array.IndexOf(standardColumns, ComponentList.Columns(column))
            Dim value As String = If(standard >= 0, standardValues(standard), GetUpdatedValueForSubitem(ComponentList.Columns(column).Text, CInt(component.ID)))
            If column = 0 Then item.Text = value Else item.SubItems.Add(value)
        Next
        item.Tag = component.ID

        item.ImageIndex = If(component.Type = cwUDTDEF.cwComponentType.ctELEC_COMP, 0, 4)
        If component.FileName = "" Then
            item.ImageIndex += 2
        ElseIf checkPaths AndAlso Not System.IO.File.Exists(component.CADPath) Then
            item.ImageIndex += 1
        End If
    End Sub

    Private Sub SortColumns(ByVal column As Integer)
        SortingColumn = ComponentList.Columns(column)
        ComponentList.ListViewItemSorter = New ListViewCompare(column, If(SortAscending, SortOrder.Ascending, SortOrder.Descending))
        ComponentList.Sort()
    End Sub

    ''' <summary>
    ''' The panel is editable only while a component is added or edited.
    ''' </summary>
    Private Sub EnableEditWindow(ByVal enable As Boolean)
        ctlComponent.EnableEditing(enable)
        ctlComponent.EnableEditPropertyButton(Not enable AndAlso ComponentList.SelectedItems.Count > 0)
    End Sub

    ''' <summary>
    ''' Shows the first selected row's component in the panel, with its buttons, and its position in
    ''' the status bar.
    ''' </summary>
    Private Sub ShowDetails()
        If ComponentList.SelectedItems.Count = 0 Then Exit Sub
        firstSelectedListViewItem = ComponentList.SelectedItems(0)
        lblCount.Text = (firstSelectedListViewItem.Index + 1) & "/" & ComponentList.Items.Count
        Dim component As cwUDTDEF.clsComponent = objDatabase.GetComponent(CInt(firstSelectedListViewItem.Tag))
        If component Is Nothing Then Exit Sub
        Text = AppName & " " & cwLanguage.clsLanguage.langStr(333) & " - " & component.Name
        ctlComponent.ShowComponent(component)
        ctlComponent.EnableEditPropertyButton(Not (AddMode Or EditMode))
        ctlComponent.EnableAddNewCustomPropertyButton(True)
        ctlComponent.EnableDeleteCustomPropertyButton(True)
    End Sub

    ''' <summary>
    ''' Choosing another row ends an Add or Edit without saving it.
    ''' </summary>
    Private Sub ComponentList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComponentList.SelectedIndexChanged
        If ComponentList.SelectedItems.Count = 0 Then Exit Sub
        If AddMode Or EditMode Then
            AddMode = False
            EditMode = False
            EnableEditWindow(False)
        End If
        ShowDetails()
    End Sub

    ''' <summary>
    ''' Saves the panel's component: new in AddMode, over the selected one in EditMode.
    ''' </summary>
    Private Sub UpdateDatabase(ByVal component As cwUDTDEF.clsComponent)
        If AddMode Then
            component.ID = ""
            objDatabase.SaveComponent(component)
        ElseIf EditMode AndAlso firstSelectedListViewItem IsNot Nothing Then
            component.ID = CStr(firstSelectedListViewItem.Tag)
            objDatabase.SaveComponent(component)
        End If
        AddMode = False
        EditMode = False
        EnableEditWindow(False)
        objEditedComponent = Nothing
        objComponentsFromDatabase = Nothing
    End Sub

    ''' <summary>
    ''' Writes the panel's changed custom values for a stored component and returns how many; -1
    ''' for a component the library does not hold yet.
    ''' </summary>
    Private Function UpdateCustomProperties(ByVal component As cwUDTDEF.clsComponent) As Integer
        If component Is Nothing OrElse component.ID = "" Then Return -1
        Dim written As Integer = 0
        Dim values As Dictionary(Of String, String) = ctlComponent.GetCustomPropertyValues()
        For Each kvp As KeyValuePair(Of Integer, String) In objDatabase.GetAllCustomProperties()
            If values.ContainsKey(kvp.Value) AndAlso values(kvp.Value) <> objDatabase.GetCustomComponentPropertiesValue(CInt(component.ID), kvp.Key) Then
                ctlComponent_SetNewCustomPropertValueInDatabase(values(kvp.Value), kvp.Key, kvp.Value)
                written += 1
            End If
        Next
        Return written
    End Function

    Private Sub SaveChangesToCurrentSelectedItem()
        Dim component As cwUDTDEF.clsComponent = ctlComponent.GetComponent
        UpdateCustomProperties(component)
        UpdateDatabase(component)
        RaiseEvent LibraryInfoChanged()
    End Sub

    ''' <summary>
    ''' Opens the selected component's model and configuration in the CAD system.
    ''' </summary>
    Private Sub OpenComponent()
        If ComponentList.SelectedItems.Count <> 1 Then Exit Sub
        Dim component As cwUDTDEF.clsComponent = objDatabase.GetComponent(CInt(ComponentList.SelectedItems(0).Tag))
        If component Is Nothing Then Exit Sub
        If Not swCADFunc.clsSWFunc.Instance.OpenModel(component.CADPath, component.CADConfig) Then
            MessageBoxEx.Show(cwLanguage.clsLanguage.langStr(3001, component.CADPath), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub DeleteSelectedComponents()
        If ComponentList.SelectedItems.Count = 0 Then Exit Sub
        If MessageBoxEx.Show(cwLanguage.clsLanguage.langStr(3002, ComponentList.SelectedItems.Count), AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        For Each item As ListViewItem In ComponentList.SelectedItems
            objDatabase.DeleteComponent(CInt(item.Tag))
        Next
        LibraryChanged()
    End Sub

    ''' <summary>
    ''' The library changed under the list: the cached components go, the list is rebuilt with the
    ''' filters still applied, and the caller is told.
    ''' </summary>
    Private Sub LibraryChanged()
        objComponentsFromDatabase = Nothing
        RebuildComponentListBasedOnFilters()
        If ComponentList.Items.Count > 0 Then ComponentList.Items(0).Selected = True
        RaiseEvent LibraryInfoChanged()
    End Sub

#End Region

#Region "Menus"

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub mnuFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile.Click
        ShowContextMenuOnListView(ComponentList)
        mnuOpen.Enabled = mnuRHOpen.Enabled
        mnuEdit.Enabled = mnuRHEdit.Enabled
        mnuDelete.Enabled = mnuRHDelete.Enabled
    End Sub

    ''' <summary>
    ''' A right-click on the column headings shows the column menu for the column under the mouse
    ''' instead of the component menu.
    ''' </summary>
    Private Sub mnuRHContext_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles mnuRHContext.Opening
        Dim mouse As Point = ComponentList.PointToClient(Cursor.Position)
        Dim headerBottom As Integer = If(ComponentList.TopItem Is Nothing, ComponentList.Font.Height + 8, ComponentList.TopItem.Bounds.Top)
        If mouse.Y >= headerBottom Then
            ShowContextMenuOnListView(ComponentList)
            Exit Sub
        End If
        Dim right As Integer = -ComponentList.HScrollPos
        For Each column As ColumnHeader In ComponentList.Columns
            right += column.Width
            If mouse.X < right Then
                rightClickedColIndex = column.Index
                e.Cancel = True
                mnuColHeaderContext.Show(ComponentList, mouse)
                Exit Sub
            End If
        Next
        e.Cancel = True
    End Sub

    Private Sub mnuFromText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFromText.Click
        If ImportFromFile() Then LibraryChanged()
    End Sub

    Private Sub mnuFromDB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFromDB.Click
        If ImportFromDatabase() Then LibraryChanged()
    End Sub

    Private Sub mnuAddExisting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddExisting.Click
        If ImportFromFolder() Then LibraryChanged()
    End Sub

    Private Sub mnuToText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToText.Click
        SaveDatabaseToTextfile()
    End Sub

    Private Sub mnuToDB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuToDB.Click
        SaveDatabase()
    End Sub

    ''' <summary>
    ''' Removes the components whose model file is not found, after asking.
    ''' </summary>
    Private Sub mnuRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemove.Click
        Dim completed As Boolean
        Dim removed As Integer = 0
        If MessageBoxEx.Show(cwLanguage.clsLanguage.langStr(3003), AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        For Each component As cwUDTDEF.clsComponent In objDatabase.GetAllComponents(completed)
            If Not System.IO.File.Exists(component.CADPath) AndAlso objDatabase.DeleteComponent(CInt(component.ID)) Then removed += 1
        Next
        MessageBoxEx.Show(cwLanguage.clsLanguage.langStr(3004, removed), AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        LibraryChanged()
    End Sub

    Private Sub mnuContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContents.Click
        Help.ShowHelp(Me, System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "cwLibrary.htm"))
    End Sub

    Private Sub ComponentList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ComponentList.KeyDown
        If e.KeyCode = Keys.Delete Then DeleteSelectedComponents()
    End Sub

#End Region

End Class
