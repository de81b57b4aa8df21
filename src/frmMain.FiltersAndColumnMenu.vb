Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Collects the active column filters and rebuilds the list from them, choosing the path by
    ''' which kinds of filter are set.
    ''' </summary>
    Private Sub RebuildComponentListBasedOnFilters()
        Dim columns As Windows.Forms.ListView.ColumnHeaderCollection = ComponentList.Columns
        Dim filterList As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
        Dim kvp As KeyValuePair(Of String, String) = New KeyValuePair(Of String, String)

        Try
            Dim cbControl As Windows.Forms.ComboBox

            For Each header As Windows.Forms.ColumnHeader In columns
                ' Filter controls are found only by name: "cbFilter_", "btnFilter_" or
                ' "btnClearFilter_" plus the header text. A column whose header text changes loses
                ' its controls, and two columns with the same text share them.
                If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & header.Text) Then
                    ' A cleared filter disables its combo, so only enabled combos with a selection
                    ' become entries in filterList.
                    If SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text).Enabled Then 'We only want to create filters if that filter method is available
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).SendToBack()
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).BringToFront()

                        cbControl = CType(SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text), ComboBox)
                        If cbControl.SelectedItem IsNot Nothing Then
                            kvp = New KeyValuePair(Of String, String)(header.Text, cbControl.SelectedItem.ToString())
                            ' KeyValuePair compares by key and value, so the same column and value
                            ' are listed only once.
                            If Not filterList.Contains(kvp) Then
                                filterList.Add(kvp)
                            End If
                            ' Every active combo except the one named by baseFilterName is cut
                            ' down to its selected value alone. That one keeps its full list of
                            ' choices.
                            If baseFilterName <> "cbFilter_" & header.Text Then
                                Dim selectedValue As String
                                selectedValue = cbControl.SelectedItem.ToString
                                cbControl.Items.Clear()
                                cbControl.Items.Add(selectedValue)
                                ' Setting SelectedItem raises SelectedIndexChanged, so the handler
                                ' is detached around it. Otherwise narrowing a combo here would
                                ' start filtering again in the middle of this rebuild.
                                RemoveHandler cbControl.SelectedIndexChanged, AddressOf FilterComboBox_SelectedIndexChanged
                                cbControl.SelectedItem = cbControl.Items(0)
                                AddHandler cbControl.SelectedIndexChanged, AddressOf FilterComboBox_SelectedIndexChanged
                            End If
                        End If
                    End If
                End If
            Next

            'When filtered, react based on the numbers of filters active

            'First we'll check if there any property filters set other than the standard properties.  The standard properties are ID, Description, Classification, Component Type, Category
            Dim numOfSupportedPropertyFilters As Integer = 0
            Dim supportedPropFilterList As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))

            For Each kvPair As KeyValuePair(Of String, String) In filterList
                ' Filters on the five standard columns are not counted here. They go to
                ' BuildFilteredComponentList unless a custom property filter is also set.
                If Not (kvPair.Key.Equals(cwLanguage.clsLanguage.langStr(383)) Or
                        kvPair.Key.Equals(cwLanguage.clsLanguage.langStr(382)) Or
                        kvPair.Key.Equals(cwLanguage.clsLanguage.langStr(2125)) Or
                        kvPair.Key.Equals(cwLanguage.clsLanguage.langStr(812)) Or
                        kvPair.Key.Equals(cwLanguage.clsLanguage.langStr(337))) Then
                    numOfSupportedPropertyFilters = numOfSupportedPropertyFilters + 1
                    supportedPropFilterList.Add(New KeyValuePair(Of String, String)(kvPair.Key, kvPair.Value))
                End If
            Next

            Dim filteredList As ArrayList = New ArrayList()
            If numOfSupportedPropertyFilters <> 0 Then

                ' With exactly one filter set, and that one a custom property, only that column is
                ' matched. Any other mix, including standard columns alongside a custom one, goes
                ' through the combined loop below.
                If numOfSupportedPropertyFilters = 1 And filterList.Count = 1 Then
                    Dim propertyIndexInColumns As Integer = -1
                    Dim selectedPropertyFilter As KeyValuePair(Of String, String) = supportedPropFilterList(0)

                    For Each item As Windows.Forms.ColumnHeader In columns
                        If item.Text.Equals(selectedPropertyFilter.Key) Then
                            'This the property column to filter by
                            propertyIndexInColumns = item.Index
                            Exit For
                        End If
                    Next

                    'Next, loop through the list of items, adding items based on the value of this particular column
                    If propertyIndexInColumns <> -1 Then
                        ' Filtering always scans copyOfComponentList, the snapshot of the
                        ' unfiltered rows, not ComponentList. A second filter therefore does not
                        ' compound on rows already hidden.
                        For Each item As ListViewItem In copyOfComponentList.Items
                            ' Equals is exact and case-sensitive. The cell text is trimmed as the
                            ' combo's choices are.
                            If item.SubItems(propertyIndexInColumns).Text.Trim.Equals(selectedPropertyFilter.Value) Then
                                ' Tag must hold the component ID as a String, because
                                ' BuildCustomPropertiesFilteredComponentList reads each entry as a
                                ' String to build its WHERE clause.
                                filteredList.Add(item.Tag)
                            End If
                        Next item
                    End If
                Else
                    'Multiple different property filters have been selected by the user
                    'The filtered list is created as such.  We'll be cumulative in our selection.
                    'That is, we take the intesction of the different filter criteria we selected.
                    Dim filterSettings As List(Of KeyValuePair(Of Integer, String)) = New List(Of KeyValuePair(Of Integer, String))
                    ' Maps each filter to its column index. A filter whose header is not found is
                    ' dropped, and the first header with matching text wins.
                    For Each filterKvp As KeyValuePair(Of String, String) In filterList
                        For Each item As Windows.Forms.ColumnHeader In columns
                            If filterKvp.Key.Equals(item.Text) Then
                                'Add the property field number and desired value to the filtered list
                                filterSettings.Add(New KeyValuePair(Of Integer, String)(item.Index, filterKvp.Value))
                                Exit For
                            End If
                        Next
                    Next

                    'Hold the intermittent boolean valued evaluation of the row based on filter character
                    Dim listItemEvaluation As Boolean

                    ' A row is kept only if every filter matches: the first mismatch sets the flag
                    ' False and leaves the inner loop. Example: filters Material=Steel and
                    ' Finish=Black keep a Steel/Black row and drop a Steel/Red one.
                    For Each item As ListViewItem In copyOfComponentList.Items
                        For Each componentProperty As KeyValuePair(Of Integer, String) In filterSettings
                            ' Column 0 holds its value in item.Text rather than in a later
                            ' subitem.
                            If componentProperty.Key = 0 Then
                                If item.Text.Trim.Equals(componentProperty.Value) Then
                                    listItemEvaluation = True
                                    Continue For
                                Else
                                    listItemEvaluation = False
                                    Exit For
                                End If

                            ElseIf item.SubItems(componentProperty.Key).Text.Trim.Equals(componentProperty.Value) Then
                                listItemEvaluation = True
                            Else
                                listItemEvaluation = False
                                Exit For
                            End If
                        Next

                        'If the row is tagged as part of the filterd items add it to the list that will be built
                        If listItemEvaluation Then
                            filteredList.Add(item.Tag)
                        End If
                    Next
                End If

                ' An empty result goes through the same call, which then sets the menus, count
                ' label, title and panel for an empty list.
                BuildCustomPropertiesFilteredComponentList(filteredList)
            Else
                'Otherwise add all items to the list view - when it is cleared and unfiltered
                If filterList Is Nothing Or filterList.Count = 0 Then
                    BuildComponentList(False)
                    copyOfComponentList.Items.Clear()
                    For Each item As ListViewItem In ComponentList.Items
                        ' A ListViewItem can belong to only one ListView at a time, so the
                        ' snapshot holds clones. Adding the shown item itself would throw
                        ' ArgumentException.
                        lvItemClone = item.Clone
                        copyOfComponentList.Items.Add(lvItemClone)
                    Next
                Else
                    ' Only standard column filters are set here, and the whole filterList is
                    ' passed on.
                    BuildFilteredComponentList(filterList)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows only the components whose IDs are given, loaded again from the database, and sets menu
    ''' states from the result.
    ''' </summary>
    Private Sub BuildCustomPropertiesFilteredComponentList(componentIDs As ArrayList)
        Dim Components() As cwUDTDEF.clsComponent = Nothing
        Dim wasCompleted As Boolean = False
        Dim whereStatement As String

        Try
            Me.Cursor = Cursors.WaitCursor

            'Clear UI list and component array
            ComponentList.Items.Clear()

            ' Builds an IN list with single quotes doubled. Example: IDs A1 and O'B give WHERE ID
            ' In ('A1','O''B').
            whereStatement = "WHERE ID In ("

            'First, we add strings for each component ID that matches our search as part of our where statement for the DB call
            For Each component As String In componentIDs
                whereStatement = whereStatement & "'" & component.Replace("'", "''") & "',"
            Next

            'Remove the last extraneous comma
            whereStatement = whereStatement.Remove(whereStatement.Length - 1)
            whereStatement = whereStatement & ")"

            'Next, we call the database to return any components that match our search request
            ' With no IDs the database is not asked, and the list stays empty.
            If componentIDs.Count > 0 Then Components = objDatabase.GetCustomPropertyFilteredComponents(whereStatement, wasCompleted)

            'Now, we add to the list view the returned components
            If wasCompleted = True And Components IsNot Nothing Then
                For x As Integer = 0 To UBound(Components)
                    Dim itm As New ListViewItem
                    RefreshComponentListItem(itm, Components(x), False)
                    ComponentList.Items.Add(itm)
                Next x
            End If

            'Finally, we set the UI elements that are only enabled when there are filtered results in the component list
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

                lblCount.Text = "1/" & CStr(ComponentList.Items.Count)
                SortAscending = True
                ' Every rebuild re-sorts the result ascending on column 0.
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
                Me.Text = AppName & " " & cwLanguage.clsLanguage.langStr(333)
                ctlComponent.ClearControl()
            End If 'End main if

        Catch ex As Exception
            DevComponents.DotNetBar.MessageBoxEx.Show(cwLanguage.clsLanguage.langStr(339) & " " & ex.ToString, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' This runs on success and on failure, so the wait cursor is always reset.
            lblFeedback.Text = ""
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FilterButton_Click(sender As Object, e As EventArgs)
        ' The sender's Tag holds the button name, "btnFilter_" plus the header text. It is matched
        ' against each header ignoring case.
        Dim buttonName As String = CType(sender, Windows.Forms.Button).Tag.ToString
        Dim columns As Windows.Forms.ListView.ColumnHeaderCollection = ComponentList.Columns
        Dim filterCombo As Windows.Forms.ComboBox
        Dim listViewItems As ListView.ListViewItemCollection
        Dim subItemValue As String

        Try
            For Each header As Windows.Forms.ColumnHeader In columns
                If ("btnFilter_" & header.Text).ToUpper.Equals(buttonName.ToUpper) Then
                    If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & header.Text) Then
                        SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text).Enabled = True
                        SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text).Show()

                        filterCombo = CType(SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text), Windows.Forms.ComboBox)

                        'Build a temp list of items to add filter data from
                        'List the components and add their value to the combobox items if its not a dup or a blank record
                        'NOTE: We want to use the list from itemscollection of the component list so we can eventually get the classConst enum value from the Tag object
                        'With it, we can then build a dynamic where text that we can use to filter against the items on the library.
                        listViewItems = ComponentList.Items
                        subItemValue = ""

                        If header.Index = 0 Then
                            For Each item As ListViewItem In listViewItems
                                subItemValue = item.Text
                                subItemValue = subItemValue.Trim

                                ' Values are trimmed, blanks are skipped and duplicates are
                                ' dropped. Contains is case-sensitive, so "Steel" and "STEEL" both
                                ' appear.
                                If Not filterCombo.Items.Contains(subItemValue) And subItemValue <> "" Then filterCombo.Items.Add(subItemValue)
                            Next 'End Component List Loop
                        Else
                            For Each item As ListViewItem In listViewItems
                                'Add the value for the column in the item that is being looped thru
                                subItemValue = item.SubItems(header.Index).Text
                                subItemValue = subItemValue.Trim

                                If Not filterCombo.Items.Contains(subItemValue) And subItemValue <> "" Then filterCombo.Items.Add(subItemValue)
                            Next 'End Component List Loop
                        End If
                    End If

                    If SplitContainerMain.Panel1.Controls.ContainsKey("btnFilter_" & header.Text) Then
                        ' The filter button is hidden and the clear button is shown on top in its
                        ' place. ClearFilterButton_Click reverses this.
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).Enabled = False
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).SendToBack()
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).Hide()
                    End If

                    If SplitContainerMain.Panel1.Controls.ContainsKey("btnClearFilter_" & header.Text) Then
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).Enabled = True
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).BringToFront()
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).Show()
                    End If

                    'Filter only once based on a single button click
                    Exit For
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns off one column's filter, rebuilds from the remaining filters, then applies the search
    ''' box text again.
    ''' </summary>
    Private Sub ClearFilterButton_Click(sender As Object, e As EventArgs)
        Dim buttonName As String = CType(sender, Windows.Forms.Button).Tag.ToString
        Dim columns As Windows.Forms.ListView.ColumnHeaderCollection = ComponentList.Columns
        Dim searchText As String
        Dim tempClone As ListViewItem

        Try
            For Each header As Windows.Forms.ColumnHeader In columns
                If ("btnClearFilter_" & header.Text).ToUpper.Equals(buttonName.ToUpper) Then
                    If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & header.Text) Then
                        SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text).Enabled = False
                        SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text).Hide()

                        ' Emptying the items makes the next FilterButton_Click fill the choices
                        ' again from the rows shown at that time.
                        CType(SplitContainerMain.Panel1.Controls("cbFilter_" & header.Text), Windows.Forms.ComboBox).Items.Clear()
                    End If

                    If SplitContainerMain.Panel1.Controls.ContainsKey("btnFilter_" & header.Text) Then
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).Enabled = True
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).BringToFront()
                        SplitContainerMain.Panel1.Controls("btnFilter_" & header.Text).Show()
                    End If

                    If SplitContainerMain.Panel1.Controls.ContainsKey("btnClearFilter_" & header.Text) Then
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).Enabled = False
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).SendToBack()
                        SplitContainerMain.Panel1.Controls("btnClearFilter_" & header.Text).Hide()
                    End If

                    'Filter only once based on a single button click
                    Exit For
                End If
            Next

            'Cleared the related Filter selection and turned the controls back to
            'their original state. Now reset the filter based on what remains if anything
            Call RebuildComponentListBasedOnFilters()

            'Now the below actually pertains t the componentsSearchbox filtering - a different mechanism from the Filter search
            'We may need to trigger a search if there is a value on the componentsSearchBox.  This is so since the list may need to again
            'be filtered based on this instance.
            'Begin by getting the text in the box
            searchText = componentsSearchBox.Text

            'Trim the text in the search box
            searchText = searchText.Trim()

            'Use the non-modified list to search again (should it be configured that way)

            If Not searchText.Equals("") Then
                ' The search box text is applied again over the rebuilt rows. They are copied
                ' aside, the list is emptied, and only rows whose first or second column contains
                ' the text, ignoring case, are added back. Example: "bolt" keeps a row described
                ' "M6 BOLT".
                filteredComponentList.Items.Clear()

                For Each itm As ListViewItem In ComponentList.Items
                    lvItemClone = itm.Clone
                    filteredComponentList.Items.Add(lvItemClone)
                Next

                If ComponentList IsNot Nothing Then
                    ComponentList.Items.Clear()
                End If

                For myInt As Integer = 0 To filteredComponentList.Items.Count - 1

                    If filteredComponentList.Items(myInt).Text.ToUpper.Contains(searchText.ToUpper) Then
                        tempClone = filteredComponentList.Items(myInt)
                        ' Clones are added because the originals still belong to
                        ' filteredComponentList.
                        ComponentList.Items.Add(tempClone.Clone)

                    ElseIf filteredComponentList.Items(myInt).SubItems(1).Text.ToUpper.Contains(searchText.ToUpper) Then
                        tempClone = filteredComponentList.Items(myInt)
                        ComponentList.Items.Add(tempClone.Clone)
                    End If
                Next

            End If


            ' If rows remain, the first is selected and the property buttons are enabled. An empty
            ' list clears the property panel instead.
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

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub mnuColHeaderRemove_Click(sender As Object, e As EventArgs) Handles mnuColHeaderRemove.Click
        If rightClickedColIndex <> -1 Then
            RemoveColumnFromListOnly(rightClickedColIndex)
        End If
        Call PositionFilterControlsAccordingToHScrollBar()
    End Sub

    Private Sub mnuColHeaderChange_Click(sender As Object, e As EventArgs) Handles mnuColHeaderChange.Click
        If rightClickedColIndex <> -1 Then
            ChangeColumn(rightClickedColIndex)
        End If

        'Reposition filter controls
        Call PositionFilterControlsAccordingToHScrollBar()

    End Sub

    ''' <summary>
    ''' Hides a column and remembers it as hidden in the ini file.
    ''' </summary>
    Private Sub RemoveColumnFromListOnly(colIndex As Int32)
        Dim ch As Windows.Forms.ColumnHeader

        'NOTE:  Both the column and its associated filter controls need to be deleteed
        ch = ComponentList.Columns(colIndex)
        ' Only the list column and its filter controls are removed; nothing here touches
        ' objDatabase. The header text, still readable on ch after removal, becomes the ini key
        ' that marks the column hidden.
        DeleteColumnAndFilterControls(ch)

        'Save this property to the ini file so that it no longer is displayed to the user in the app
        iniFileObj.IniWriteBooleanValue(cwLanguage.clsLanguage.langStr(2164), ch.Text, False)
    End Sub

    Private Sub ChangeColumn(colIndex As Int32)
        Dim numOfColumnsPriorToChange As Integer
        Dim allCustomPropertyDefs As List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim alreadyAdded As Boolean = False
        Dim visibleStandardPropertiesName As ArrayList = New ArrayList()
        Dim sameColumnNameMsg As String = cwLanguage.clsLanguage.langStr(2126) 'Please choose another property for this column.  %1 is already assigned to another column.'

        'First, remove the standard property list if it is already assgined to a column and add all standard property names to the combo box
        ctlComponent.GetVisiblePropertiesForColumn(visibleStandardPropertiesName)
        'Next, add all custom properties, standard properties and the BOM column names to the combo box for the user to choose from
        allCustomPropertyDefs = objDatabase.GetAllCustomProperties()

        ' The dialog is reused between calls and created again only after it has been disposed.
        If objAddPropertyColumn Is Nothing OrElse objAddPropertyColumn.IsDisposed Then
            objAddPropertyColumn = New frmAddPropertyColumn
        End If

        ' Items are cleared first so choices do not pile up across calls.
        objAddPropertyColumn.cbAddColumn.Items.Clear()

        'Let add the current status column of standard properties to the combobox
        For Each propType As String In visibleStandardPropertiesName
            objAddPropertyColumn.cbAddColumn.Items.Add(propType)
        Next

        If allCustomPropertyDefs IsNot Nothing Then
            For Each cstmProp As KeyValuePair(Of Integer, String) In allCustomPropertyDefs
                objAddPropertyColumn.cbAddColumn.Items.Add(cstmProp.Value)
            Next
        End If

        'Then, show the dialogbox
        If objAddPropertyColumn.ShowDialog = Windows.Forms.DialogResult.OK Then
            If objAddPropertyColumn.cbAddColumn.SelectedItem IsNot Nothing Then
                Dim newCol As Windows.Forms.ColumnHeader = New Windows.Forms.ColumnHeader()
                newCol.Text = objAddPropertyColumn.cbAddColumn.SelectedItem.ToString
                newCol.Width = 100
                newCol.TextAlign = HorizontalAlignment.Left

                For Each col As Windows.Forms.ColumnHeader In ComponentList.Columns
                    ' The check ignores case and includes the column being changed, so choosing
                    ' its current name is rejected as a duplicate.
                    If col.Text.ToUpper.Equals(newCol.Text.ToUpper) Then
                        alreadyAdded = True
                        Exit For
                    End If
                Next
                If alreadyAdded Then
                    sameColumnNameMsg = sameColumnNameMsg.Replace("%1", newCol.Text)
                    MessageBox.Show(sameColumnNameMsg)

                    'Begin code for changing a column if it doesn't already exist
                Else
                    'NOTE:
                    'When Changine a column:  Both the old column and its associated filter control nees to be removed,
                    'a new column and a filter should be added'

                    Dim oldColumn As Windows.Forms.ColumnHeader

                    'Need to save: original column, new column
                    oldColumn = ComponentList.Columns(colIndex)
                    numOfColumnsPriorToChange = ComponentList.Columns.Count

                    If rightClickedColIndex = numOfColumnsPriorToChange Then
                        'this is case where the user right-clicks on the column header.
                        'First delete  both the column remove its filter controls
                        DeleteColumnAndFilterControls(oldColumn)

                        'next add the Column to the end
                        ComponentList.Columns.Add(newCol)

                        're-add controls for the new filter
                        Call RebuildComponentListBasedOnFilters() 'This reconfigures the filters - it is not a simple rebuilt of the list without filters
                        Call CreateFilterControls(newCol.Text)

                        'Re-position the filter controls
                        Call SetFilterControlPositions()

                    ElseIf rightClickedColIndex < numOfColumnsPriorToChange Then
                        'this is the case where the column change is amongst other columns
                        'First delete  both the column remove its filter controls
                        'Also create a filter control but don't add a column yet

                        DeleteColumnAndCreateFilterControls(oldColumn, newCol)

                        'First we add a new column at the position of the control in the list
                        ComponentList.Columns.Insert(rightClickedColIndex, newCol)

                        'Then, we re-add controls back to the list with the closest fitting coordinates
                        Call RebuildComponentListBasedOnFilters()

                        'Position the filter controls again when a new column is added at a specific desired index
                        Call SetFilterControlPositions()

                    End If

                End If
            End If

            'Need to always call this function after clicking is complete.  That is, it needs to be called after controls are created and filtered and resize and load 
            'It is also needed after column changes:  That is, when columns have been deleted or added
            Call PositionFilterControlsAccordingToHScrollBar()
        Else
            ' On cancel the dialog is disposed, so the IsDisposed check above builds a new one
            ' next time.
            objAddPropertyColumn.Dispose()
            objAddPropertyColumn.Close()
        End If
    End Sub


    ''' <summary>
    ''' Removes a column with its three filter controls and their tracking entries, then repositions
    ''' and refilters.
    ''' </summary>
    Private Sub DeleteColumnAndFilterControls(header As Windows.Forms.ColumnHeader)
        'Removes a column and it's respective filter controls. Rebuilds the list based on filter controls
        'and repositions remaining filter controls to get rid of the removed controls

        Dim cb As Windows.Forms.ComboBox
        Dim btn As Windows.Forms.Button
        Dim clearBtn As Windows.Forms.Button

        Try
            'Delete the column from the component list
            ComponentList.Columns.Remove(header)
            'Delete the filter controls from the SplitContainer
            If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & header.Text) Then SplitContainerMain.Panel1.Controls.RemoveByKey("cbFilter_" & header.Text)
            If SplitContainerMain.Panel1.Controls.ContainsKey("btnFilter_" & header.Text) Then SplitContainerMain.Panel1.Controls.RemoveByKey("btnFilter_" & header.Text)
            If SplitContainerMain.Panel1.Controls.ContainsKey("btnClearFilter_" & header.Text) Then SplitContainerMain.Panel1.Controls.RemoveByKey("btnClearFilter_" & header.Text)

            'Delete the combobox and filter and clear filter buttons from the respective ArrayList that keep track of the box
            For Each cb In cbBoxControls
                If cb.Tag.Equals("cbFilter_" & header.Text) Then
                    cbBoxControls.Remove(cb)
                    cb.Dispose()
                    Exit For
                End If
            Next
            For Each btn In filterBtnControls
                If btn.Tag.Equals("btnFilter_" & header.Text) Then
                    filterBtnControls.Remove(btn)
                    btn.Dispose()
                    Exit For
                End If
            Next
            For Each clearBtn In clearFilterBtnControls
                If clearBtn.Tag.Equals("btnClearFilter_" & header.Text) Then
                    clearFilterBtnControls.Remove(clearBtn)
                    clearBtn.Dispose()
                    Exit For
                End If
            Next

            ' Positions are recomputed before the rebuild. The removed combo no longer exists in
            ' Panel1, so its filter drops out of the rebuild.
            Call SetFilterControlPositions()
            Call RebuildComponentListBasedOnFilters()

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
End Class
