' Runs the component list's text search, the search box's context menu, and the Escape and Ctrl+F
' keys. It also adds and restores extra property columns on the list. Searching and clearing both
' go through a filter rebuild. Afterwards the first row or the remembered rows are selected, and
' ctlComponent's property buttons are enabled only when rows remain. An added column is saved as a
' True flag in the INI file under a localized section name, and SetCustomPropertyControls reads
' those flags to rebuild the same columns. GetUpdatedValueForSubitem maps a column heading back to
' a component field or a stored property value to give the text of one cell.
Imports System.ComponentModel
Imports System.Resources
Imports cwDatabase
Imports cwLanguage
Imports cwOPTDEF
Imports cwUDTDEF
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Component Library"

    ''' <summary>
    ''' Filters ComponentList by the text typed into the search box. A row is kept when its first
    ''' column or its second column contains the trimmed text, compared without regard to case.
    ''' </summary>
    Private Sub componentsSearchBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles componentsSearchBox.TextChanged
        Dim objFilteredComponent As ListViewItem
        Dim searchText As String = componentsSearchBox.Text
        ' The focus is read before the box is disabled, because disabling removes it; the Finally
        ' block uses this flag to decide whether to give it back.
        Dim searchBoxHadFocus As Boolean = componentsSearchBox.Focused

        Try
            ' The box is disabled while the list is rebuilt so that typing cannot start a second
            ' rebuild. The Finally block enables it again even when an error occurs, and gives it
            ' back the focus that disabling took away.
            componentsSearchBox.Enabled = False
            ' Pending edits to the single selected component are saved first, because the list is
            ' about to be rebuilt and the edited row would be replaced.
            If EditMode Then
                If ComponentList.SelectedItems.Count = 1 Then
                    SaveChangesToCurrentSelectedItem()
                End If
            End If
            searchText = searchText.Trim()
            ' Text made only of spaces counts as empty. The full list comes back with the earlier
            ' selection kept, and the selection handler is called directly so the detail panel
            ' matches the restored rows.
            If searchText = "" Then
                SetActualListViewComponentsSelected()
                btnClearComponentSearch.SendToBack()
                PictureSearch.Show()
                ComponentList_SelectedIndexChanged(sender, e)
            Else
                btnClearComponentSearch.BringToFront()
                PictureSearch.Hide()
                ' The filter rebuild runs first so that the text search narrows the rows the other
                ' filters already allow, instead of the full list.
                RebuildComponentListBasedOnFilters()
                'to set create back the original list based on the search term
                filteredComponentList.Items.Clear()
                ' Clones are copied because a ListViewItem can belong to only one ListView at a
                ' time; adding the same instance to a second list would throw.
                For Each vItem As ListViewItem In ComponentList.Items
                    lvItemClone = vItem.Clone
                    filteredComponentList.Items.Add(lvItemClone)
                Next
                If ComponentList IsNot Nothing Then
                    ComponentList.Items.Clear()
                End If
                For i = 0 To filteredComponentList.Items.Count - 1
                    ' ToUpper on both sides makes the match case-insensitive, so "res" finds
                    ' "Resistor R1". ElseIf adds a row at most once even when both columns match.
                    ' Each row is expected to have a second column at SubItems(1).
                    If filteredComponentList.Items.Item(i).Text.ToUpper.Contains(searchText.ToUpper) Then
                        objFilteredComponent = filteredComponentList.Items(i)
                        ComponentList.Items.Add(objFilteredComponent.Clone)
                    ElseIf filteredComponentList.Items.Item(i).SubItems(1).Text.ToUpper.Contains(searchText.ToUpper) Then
                        objFilteredComponent = filteredComponentList.Items(i)
                        ComponentList.Items.Add(objFilteredComponent.Clone)
                    End If
                Next

                ' Selecting the first match makes the detail panel show a component. When nothing
                ' matches, the panel is cleared and the property buttons are disabled because
                ' there is no component to act on.
                If ComponentList.Items.Count > 0 Then
                    ComponentList.Items(0).Selected = True
                    ctlComponent.EnableAddNewCustomPropertyButton(True)
                    ctlComponent.EnableDeleteCustomPropertyButton(True)
                    ctlComponent.EnableEditPropertyButton(True)
                Else
                    ctlComponent.ClearControl()
                    ctlComponent.EnableAddNewCustomPropertyButton(False)
                    ctlComponent.EnableDeleteCustomPropertyButton(False)
                    ctlComponent.EnableEditPropertyButton(False)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            componentsSearchBox.Enabled = True
            If searchBoxHadFocus Then componentsSearchBox.Focus()
        End Try

    End Sub


    ''' <summary>
    ''' Restores the full list while keeping the current selection, then empties the search box and
    ''' shows the search picture again.
    ''' </summary>
    Private Sub btnClearComponentSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearComponentSearch.Click
        Try
            componentsSearchBox.Enabled = False
            SetActualListViewComponentsSelected()
            ' Clearing the box changes its text and so raises TextChanged. The empty-text branch
            ' of that handler then runs as well.
            componentsSearchBox.Clear()
            componentsSearchBox.Focus()
            btnClearComponentSearch.SendToBack()
            PictureSearch.Show()
            ComponentList_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            componentsSearchBox.Enabled = True
            ' The Focus call above finds the box disabled, so the focus is given here.
            componentsSearchBox.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list while keeping the user's selection. Selected rows are remembered by their
    ''' integer Tag, and after the rebuild the rows with the same Tags are selected again. For
    ''' example, with tags 7 and 12 selected, if only 7 survives the rebuild then only that row is
    ''' selected.
    ''' </summary>
    Private Sub SetActualListViewComponentsSelected()
        Dim iCompTagArray As ArrayList

        Try
            iCompTagArray = New ArrayList
            ' With several rows selected, the items are scanned and each Tag is converted to
            ' Integer. The single-selection path stores the Tag as it is, and the For Each loop
            ' further down converts it.
            If ComponentList.SelectedItems.Count > 1 Then
                For iIdx As Integer = 0 To ComponentList.Items.Count - 1
                    If ComponentList.Items.Item(iIdx).Selected Then
                        iCompTagArray.Add(CInt(ComponentList.Items.Item(iIdx).Tag))
                    End If
                Next
            Else
                If ComponentList.SelectedItems.Count = 1 Then
                    iCompTagArray.Add(ComponentList.SelectedItems(0).Tag)
                End If
            End If
            ' The rebuild replaces every row, so the remembered Tags are the only link back to the
            ' earlier selection.
            RebuildComponentListBasedOnFilters()
            If ComponentList.Items.Count <> 0 Then
                ' With nothing remembered, the first row is selected so the panel has a component
                ' to show. If Tags were remembered but none of them remain, no row is selected,
                ' although the buttons below are still enabled.
                If iCompTagArray.Count = 0 Then
                    ComponentList.Items(0).Selected = True
                Else
                    ' Each remembered Tag selects only the first row with that Tag; Exit For stops
                    ' the scan for that Tag.
                    For Each iCompTag As Integer In iCompTagArray
                        For iIdx As Integer = 0 To ComponentList.Items.Count - 1
                            If iCompTag.Equals(CInt(ComponentList.Items.Item(iIdx).Tag)) Then
                                ComponentList.Items.Item(iIdx).Selected = True
                                Exit For
                            End If
                        Next
                    Next
                End If
                ctlComponent.EnableAddNewCustomPropertyButton(True)
                ctlComponent.EnableDeleteCustomPropertyButton(True)
                ctlComponent.EnableEditPropertyButton(True)
            Else
                ctlComponent.ClearControl()
                ctlComponent.EnableAddNewCustomPropertyButton(False)
                ctlComponent.EnableDeleteCustomPropertyButton(False)
                ctlComponent.EnableEditPropertyButton(False)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles keys pressed on the form itself.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        'Handles CTRL+F, Fire Find Dialog

        Select Case e.KeyData
            ' Clearing the box raises TextChanged, which restores the full unfiltered list.
            Case Keys.Escape
                If componentsSearchBox.Focused Then
                    componentsSearchBox.Clear()
                End If

            Case Keys.Control + Keys.F
                ' A single find form is reused across presses and is created again only after it
                ' has been disposed.
                If objFind Is Nothing OrElse objFind.IsDisposed Then
                    objFind = New frmFind
                End If

                ' The find form is given the live ComponentList rather than a copy, and is shown
                ' modally so the main form waits until it closes.
                objFind.SetComponentList(ComponentList)
                objFind.ShowDialog()
        End Select

    End Sub

    ''' <summary>
    ''' Enables each command on the search box's right-click menu to match the box's state just
    ''' before the menu appears. Items are looked up by name, so these strings must match the menu
    ''' item names.
    ''' </summary>
    Private Sub mnuRMBSearchBox_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles mnuRMBSearchBox.Opening

        If componentsSearchBox.CanUndo Then
            mnuRMBSearchBox.Items.Item("mnuUndoText").Enabled = True
        Else
            mnuRMBSearchBox.Items.Item("mnuUndoText").Enabled = False
        End If
        ' Cut, Copy and Delete need a selection. Paste needs text on the clipboard, and Select All
        ' needs at least one character in the box.
        If componentsSearchBox.SelectedText.Length = 0 Then
            mnuRMBSearchBox.Items.Item("mnuCutText").Enabled = False
            mnuRMBSearchBox.Items.Item("mnuCopyText").Enabled = False
            mnuRMBSearchBox.Items.Item("mnuDeleteText").Enabled = False
        Else
            mnuRMBSearchBox.Items.Item("mnuCutText").Enabled = True
            mnuRMBSearchBox.Items.Item("mnuCopyText").Enabled = True
            mnuRMBSearchBox.Items.Item("mnuDeleteText").Enabled = True
        End If

        If Clipboard.ContainsText Then
            mnuRMBSearchBox.Items.Item("mnuPasteText").Enabled = True
        Else
            mnuRMBSearchBox.Items.Item("mnuPasteText").Enabled = False
        End If

        If componentsSearchBox.TextLength = 0 Then
            mnuRMBSearchBox.Items.Item("mnuSelectAllText").Enabled = False
        Else
            mnuRMBSearchBox.Items.Item("mnuSelectAllText").Enabled = True
        End If
    End Sub

    Private Sub mnuUndoText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUndoText.Click
        componentsSearchBox.Undo()
    End Sub

    Private Sub mnuCutText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCutText.Click
        componentsSearchBox.Cut()
    End Sub

    Private Sub mnuCopyText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCopyText.Click
        componentsSearchBox.Copy()
    End Sub

    Private Sub mnuPasteText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPasteText.Click
        componentsSearchBox.Paste()
    End Sub

    ''' <summary>
    ''' Removes the selected characters without using the clipboard and leaves the caret where the
    ''' selection began.
    ''' </summary>
    Private Sub mnuDeleteText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteText.Click
        Dim startSelect As Integer
        Dim lengthSelect As Integer

        startSelect = componentsSearchBox.SelectionStart
        lengthSelect = componentsSearchBox.SelectionLength
        ' Example: with the text "capacitor", a start of 3 and a length of 3, the result is
        ' "captor". Assigning Text raises TextChanged, so the list is filtered again.
        componentsSearchBox.Text = componentsSearchBox.Text.Remove(startSelect, lengthSelect)
        componentsSearchBox.SelectionStart = startSelect
    End Sub

    Private Sub mnuSelectAllText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSelectAllText.Click
        componentsSearchBox.SelectAll()
    End Sub

#End Region

#Region "Custom Property"
    ''' <summary>
    ''' Lets the user choose a property to show as a new column on the component list. The choices
    ''' are the properties visible in ctlComponent followed by every custom property name from the
    ''' database.
    ''' </summary>
    Private Sub btnAddNewPropertyColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddNewPropertyColumn.Click
        Dim customPropertyTable As Generic.List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim bFound As Boolean = False
        Dim arrPropertyArray As New ArrayList
        Dim sameColumnNameMsg As String = clsLanguage.langStr(2126)

        ctlComponent.GetVisiblePropertiesForColumn(arrPropertyArray)
        customPropertyTable = objDatabase.GetAllCustomProperties()
        ' The dialog is reused until it has been disposed; a Cancel further down disposes it, so
        ' the next click builds a new one.
        If objAddPropertyColumn Is Nothing OrElse objAddPropertyColumn.IsDisposed Then
            objAddPropertyColumn = New frmAddPropertyColumn
        End If

        objAddPropertyColumn.cbAddColumn.Items.Clear()
        For Each propertyArrayItem As String In arrPropertyArray
            objAddPropertyColumn.cbAddColumn.Items.Add(propertyArrayItem)
        Next
        If customPropertyTable IsNot Nothing Then
            For Each kvp In customPropertyTable
                objAddPropertyColumn.cbAddColumn.Items.Add(kvp.Value)
            Next
        End If

        objAddPropertyColumn.Text = clsLanguage.langStr(2123)
        If objAddPropertyColumn.ShowDialog() = DialogResult.OK Then
            If objAddPropertyColumn.cbAddColumn.SelectedItem IsNot Nothing Then
                Dim addColumn As New ColumnHeader()
                addColumn.Text = objAddPropertyColumn.cbAddColumn.SelectedItem.ToString()
                addColumn.Width = 100
                addColumn.TextAlign = HorizontalAlignment.Left
                ' Column names are compared without regard to case, so "Value" and "VALUE" count
                ' as the same column. A duplicate only shows the localized message, with %1
                ' replaced by the column name.
                For Each column As ColumnHeader In ComponentList.Columns
                    If column.Text.ToUpper.Equals(addColumn.Text.ToUpper) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    sameColumnNameMsg = sameColumnNameMsg.Replace("%1", addColumn.Text)
                    MessageBox.Show(sameColumnNameMsg)
                Else
                    ComponentList.Columns.Add(addColumn)

                    ' The rows are rebuilt after the column is added so that the build sees the
                    ' new column.
                    BuildComponentList(False)

                    'to create a copy of the list based on the property selected
                    Me.copyOfComponentList.Items.Clear()
                    ' copyOfComponentList gets clones of the rebuilt rows as a separate snapshot,
                    ' since an item cannot sit in two ListViews.
                    For Each itm As ListViewItem In Me.ComponentList.Items
                        lvItemClone = itm.Clone
                        copyOfComponentList.Items.Add(lvItemClone)
                    Next

                    CreateFilterControls(addColumn.Text)
                    SetFilterControlPositions()

                    ' Writes True under the column's name in the INI section named by language
                    ' string 2164. SetCustomPropertyControls reads these flags to restore the
                    ' column later.
                    iniFileObj.IniWriteBooleanValue(clsLanguage.langStr(2164), addColumn.Text, True)

                    ' The filters run last, after the filter controls for the new column exist.
                    RebuildComponentListBasedOnFilters()
                End If

            End If
            ' Runs after any OK result, even when nothing was added, so the filter controls line
            ' up with the current horizontal scroll.
            PositionFilterControlsAccordingToHScrollBar()
        Else
            objAddPropertyColumn.Dispose()
            objAddPropertyColumn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Restores the columns saved as True in the INI file. Visible properties are checked first and
    ''' custom properties second, which also sets their column order. Each restored column triggers
    ''' its own list rebuild, snapshot and filter controls.
    ''' </summary>
    Private Sub SetCustomPropertyControls()
        Dim addColumn As ColumnHeader = Nothing
        Dim bValue As Boolean = False
        Dim propertyTable As Generic.List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim arrPropertyArray As New ArrayList

        Try
            ctlComponent.GetVisiblePropertiesForColumn(arrPropertyArray)

            ' The dialog's duplicate check is not used here, so each flagged name becomes a new
            ' column.
            If arrPropertyArray IsNot Nothing Then
                For Each propertyArrayItem As String In arrPropertyArray
                    bValue = iniFileObj.IniReadBooleanValue(clsLanguage.langStr(2164), propertyArrayItem)
                    If bValue.Equals(True) Then
                        addColumn = New ColumnHeader()
                        addColumn.Text = propertyArrayItem
                        addColumn.Width = 100
                        addColumn.TextAlign = HorizontalAlignment.Left
                        ComponentList.Columns.Add(addColumn)


                        ' The rows are rebuilt once for each restored column, so the cost grows
                        ' with the number of saved columns.
                        BuildComponentList(False)

                        'to create a copy of the list based on the property selected
                        Me.copyOfComponentList.Items.Clear()
                        For Each itm As ListViewItem In Me.ComponentList.Items
                            lvItemClone = itm.Clone
                            copyOfComponentList.Items.Add(lvItemClone)
                        Next

                        CreateFilterControls(addColumn.Text)
                    End If
                Next
            End If

            ' Every custom property gets a control in ctlComponent's right panel, starting with an
            ' empty value, whether or not it is shown as a column.
            propertyTable = objDatabase.GetAllCustomProperties()
            If propertyTable IsNot Nothing Then
                For Each kvp In propertyTable
                    bValue = iniFileObj.IniReadBooleanValue(clsLanguage.langStr(2164), kvp.Value)
                    If bValue.Equals(True) Then
                        addColumn = New ColumnHeader()
                        addColumn.Text = kvp.Value
                        addColumn.Width = 100
                        addColumn.TextAlign = HorizontalAlignment.Left
                        ComponentList.Columns.Add(addColumn)

                        BuildComponentList(False)

                        'to create a copy of the list based on the property selected
                        Me.copyOfComponentList.Items.Clear()
                        For Each itm As ListViewItem In Me.ComponentList.Items
                            lvItemClone = itm.Clone
                            copyOfComponentList.Items.Add(lvItemClone)
                        Next
                        CreateFilterControls(addColumn.Text)

                    End If
                    ctlComponent.SetCustomPropertyControlsInRightPanel(kvp.Value, "")
                Next
            End If

        Catch ex As Exception
            ' The full exception text is shown here, including the stack trace, where the other
            ' handlers show only the message.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Recreates the right-panel control of each custom property. All of them are removed before
    ''' the splitter height is reset, and they are added back only after that, so the new layout
    ''' starts from the reset height.
    ''' </summary>
    Private Sub ResetCustomPropertyControls()
        Dim propertyTable As Generic.List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllCustomProperties()

        For Each kvp In propertyTable
            ctlComponent.DeleteCustomPropertyControlFromRightPanel(kvp.Value)
        Next
        ctlComponent.ResetVerticalSplitContainerHeight()
        For Each kvp In propertyTable
            ctlComponent.SetCustomPropertyControlsInRightPanel(kvp.Value, "")
        Next
    End Sub

    ''' <summary>
    ''' Returns the text shown in column colName for the component whose list Tag is
    ''' lvSelectedItemTag. A column with a localized heading reads a field of the component; any
    ''' other heading is looked up as a default property and then as a custom property.
    ''' </summary>
    Private Function GetUpdatedValueForSubitem(ByVal colName As String, ByVal lvSelectedItemTag As Integer) As String
        Dim objComponent As cwUDTDEF.clsComponent
        Dim newValue As String = Nothing
        Dim bFound As Boolean = False
        Dim propertyFound As Boolean = False
        Dim propertyId As Integer

        ' All components are loaded once and cached in objComponentsFromDatabase, so later calls
        ' reuse the same data rather than querying the database again.
        If objComponentsFromDatabase Is Nothing Then
            objComponentsFromDatabase = objDatabase.GetAllComponents(bFound)
        End If

        ' Each Case compares against language strings looked up at run time, so the headings must
        ' match the current language text exactly. The first Case that matches wins.
        Select Case colName
            Case clsLanguage.langStr(1669)
                For Each objComponent In objComponentsFromDatabase
                    ' The component ID is compared with the tag's decimal text, so tag 42 matches
                    ' ID "42". If no component matches, newValue stays Nothing and Nothing is
                    ' returned.
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        ' Only the type name ctELEC_COMP gives language string 431; any other type
                        ' gives 430.
                        If objComponent.Type.ToString.Equals("ctELEC_COMP") Then
                            newValue = clsLanguage.langStr(431)
                        Else
                            newValue = clsLanguage.langStr(430)
                        End If

                        Exit For
                    End If
                Next
            Case clsLanguage.langStr(425)
                newValue = clsLanguage.langStr(429)
            Case clsLanguage.langStr(1671)
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        If objComponent.CADPath IsNot Nothing Then
                            newValue = objComponent.CADPath
                        Else
                            newValue = ""
                        End If
                        Exit For
                    End If
                Next
            Case clsLanguage.langStr(1672)
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        ' An empty configuration is shown as language string 340 in parentheses
                        ' instead of as a blank.
                        If objComponent.CADConfig <> "" Then
                            newValue = objComponent.CADConfig
                        Else
                            newValue = "(" & clsLanguage.langStr(340) & ")"
                        End If
                        Exit For
                    End If
                Next
            Case clsLanguage.langStr(812)
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        If objComponent.RefDesPrefix IsNot Nothing Then
                            newValue = objComponent.RefDesPrefix
                        Else
                            newValue = ""
                        End If
                        Exit For
                    End If
                Next
            ' Both unit variants of this heading give the same "X,Y,Z" text. For example,
            ' positions 10, 20 and 0 give "10,20,0".
            Case clsLanguage.langStr(814) & " (" & clsLanguage.langStr(1015) & ")", clsLanguage.langStr(814) & " (" & clsLanguage.langStr(1014) & ")"
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        Dim strVal As String = objComponent.shape.Xpos.ToString & "," & objComponent.shape.Ypos.ToString & "," & objComponent.shape.Zpos.ToString
                        If strVal IsNot Nothing Then
                            newValue = strVal
                        Else
                            newValue = ""
                        End If
                        Exit For
                    End If
                Next
            Case clsLanguage.langStr(461)
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        If objComponent.shape.Rotation.ToString IsNot Nothing Then
                            newValue = objComponent.shape.Rotation.ToString
                        Else
                            newValue = ""
                        End If
                        Exit For
                    End If
                Next
            Case clsLanguage.langStr(815) & " (" & clsLanguage.langStr(816) & ")"
                For Each objComponent In objComponentsFromDatabase
                    If objComponent.ID.Equals(lvSelectedItemTag.ToString) Then
                        If objComponent.Orientation.ToString IsNot Nothing Then
                            newValue = objComponent.Orientation.ToString
                        Else
                            newValue = ""
                        End If
                        Exit For
                    End If
                Next
            ' Names are matched exactly and case-sensitively here, unlike the duplicate check when
            ' a column is added.
            Case Else
                'would check if it's a default property
                Dim propertyTable As Generic.List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllProperties

                If propertyTable IsNot Nothing Then
                    For Each kvp In propertyTable
                        If kvp.Value.Equals(colName) Then
                            propertyFound = True
                            propertyId = kvp.Key
                            Exit For
                        End If
                    Next
                End If

                If propertyFound Then
                    ' A stored value of Nothing is returned as an empty string so the cell shows
                    ' blank.
                    newValue = objDatabase.GetComponentPropertiesValue(lvSelectedItemTag, propertyId)
                    If newValue Is Nothing Then
                        newValue = ""
                    End If
                Else
                    'if not a default property, it would be a custom property
                    Dim customPropertyTable As Generic.List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllCustomProperties()

                    If customPropertyTable IsNot Nothing Then
                        For Each kvp In customPropertyTable
                            If kvp.Value.Equals(colName) Then
                                propertyId = kvp.Key
                                Exit For
                            End If
                        Next
                    End If

                    ' If no custom property name matches, propertyId keeps its default of 0 and
                    ' that id is queried.
                    newValue = objDatabase.GetCustomComponentPropertiesValue(lvSelectedItemTag, propertyId)
                    If newValue Is Nothing Then
                        newValue = ""
                    End If
                End If
        End Select
        Return newValue
    End Function
#End Region

End Class
