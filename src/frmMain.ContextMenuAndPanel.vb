' Adds menu actions and handles editing and custom-property events for the component list and the
' ctlComponent panel. The context menu and main menu items share handlers: they set the
' AddMode/EditMode flags before EnableEditWindow, or pass work to OpenComponent,
' DeleteSelectedComponents and objFind. Custom properties are stored through objDatabase, and each
' add or delete also updates ComponentList's columns and the filter controls in
' SplitContainerMain.Panel1 together with their tracking lists. After a column change,
' copyOfComponentList is refilled with clones of the rebuilt ComponentList rows. Most changes end
' with RebuildComponentListBasedOnFilters, and then either the first row is selected or the panel
' is cleared.
Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Context menu handling -------------------------------------------------------------------"

    Private Sub ShowContextMenuOnListView(ByRef lv As xListView)

        ' Sets which context-menu items are enabled from the item count and selection count. With
        ' one or more items selected, Find and Select All are not touched and keep whatever state
        ' they already had.
        If lv.Items.Count > 0 Then

            If lv.SelectedItems.Count > 0 Then
                If lv.SelectedItems.Count = 1 Then 'One item is selected
                    ' A lone selected item with image index 2 cannot be opened. Every other single
                    ' selection can be opened, but a multiple selection never can.
                    If lv.SelectedItems(0).ImageIndex = 2 Then
                        mnuRHOpen.Enabled = False
                    Else
                        mnuRHOpen.Enabled = True
                    End If
                Else 'More than one items are selected
                    mnuRHOpen.Enabled = False
                End If

                ' Edit and Delete work on any non-empty selection, including a multiple one.
                mnuRHDelete.Enabled = True
                mnuRHEdit.Enabled = True
            Else 'No items are selected
                mnuRHOpen.Enabled = False
                mnuRHEdit.Enabled = False
                mnuRHDelete.Enabled = False
                mnuRHFind.Enabled = True
                mnuSelectAll.Enabled = True
            End If

        Else 'Listview has no items
            mnuRHOpen.Enabled = False
            mnuRHEdit.Enabled = False
            mnuRHDelete.Enabled = False
            mnuRHFind.Enabled = False
            mnuSelectAll.Enabled = False
        End If

    End Sub

    Private Sub mnuRHOpen_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles mnuRHOpen.Click, mnuOpen.Click

        ' Handles both mnuRHOpen and mnuOpen, so the context menu and the main menu open the same
        ' way.
        OpenComponent()

    End Sub

    Private Sub mnuRHNew_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles mnuRHNew.Click, mnuNew.Click

        ' The flags are set before EnableEditWindow so the edit window knows it is creating a
        ' component. ClearControl empties the fields so nothing from the last selected component
        ' is carried into the new one.
        AddMode = True
        EditMode = False
        ctlComponent.ClearControl()
        EnableEditWindow(True)

    End Sub

    Private Sub mnuRHEdit_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles mnuRHEdit.Click, mnuEdit.Click

        ' Unlike New, the control is not cleared, so editing starts from the values already shown
        ' for the selection.
        AddMode = False
        EditMode = True
        EnableEditWindow(True)

    End Sub

    Private Sub mnuRHDelete_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles mnuRHDelete.Click, mnuDelete.Click

        DeleteSelectedComponents()

    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        ' Setting Selected on each row can raise the list view's selection events once per row, so
        ' a wait cursor is shown for the loop.
        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer = 0
        For i = 0 To ComponentList.Items.Count - 1
            ComponentList.Items(i).Selected = True
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuRHFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRHFind.Click, mnuFind.Click

        Try
            ' The finder is given ComponentList again before each show, so it searches the rows
            ' currently in the list. Any error is only reported in a message box.
            objFind.SetComponentList(ComponentList)
            objFind.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region 'Context menu handling

#Region "Multi attributes control handling -------------------------------------------------------"

    Private Sub ctlComponent_CancelButton() Handles ctlComponent.CancelButton
        ' Clearing both flags and disabling the window ends the add or edit. When a row is still
        ' selected, ShowDetails reloads its stored values so the cancelled changes disappear from
        ' the panel.
        AddMode = False
        EditMode = False
        EnableEditWindow(False)
        If ComponentList.SelectedItems.Count > 0 Then
            ShowDetails()
        End If
    End Sub

    Private Sub ctlComponent_OKButton() Handles ctlComponent.OKButton
        ' With no component prepared beforehand, the one currently built by the control is used.
        If objEditedComponent Is Nothing Then
            objEditedComponent = ctlComponent.GetComponent
        End If

        ' A result of -1 from UpdateCustomProperties refreshes the details, but UpdateDatabase
        ' still runs right after in both cases.
        If UpdateCustomProperties(objEditedComponent) = -1 Then
            ShowDetails()
        End If
        UpdateDatabase(objEditedComponent)

        ' The list is rebuilt so the saved values appear under the active filters.
        ' LibraryInfoChanged then tells listeners that the library changed.
        RebuildComponentListBasedOnFilters()

        RaiseEvent LibraryInfoChanged()

    End Sub

    Private Sub ctlComponent_AddNewCustomProperty() Handles ctlComponent.AddNewCustomPropertyButton
        Try
            ' The dialog form is reused between calls and is only created again once it has been
            ' disposed.
            If objNewCustomProp Is Nothing OrElse objNewCustomProp.IsDisposed = True Then
                objNewCustomProp = New frmNewCustomProperty
            End If

            ' With no rows selected there is nothing to target except all components, so "apply to
            ' all" is ticked by default.
            If ComponentList.SelectedItems.Count = 0 Then
                objNewCustomProp.chkApplyToAllComp.CheckState = CheckState.Checked
            Else
                objNewCustomProp.chkApplyToAllComp.CheckState = CheckState.Unchecked
            End If

            If objNewCustomProp.ShowDialog = DialogResult.OK Then
                Dim strNewPropName As String = ""
                Dim strNewPropValue As String = ""
                strNewPropName = objNewCustomProp.txtPropName.Text.Trim
                strNewPropValue = objNewCustomProp.txtPropValue.Text.Trim

                ' Both inputs are trimmed, so a name made only of spaces counts as empty and is
                ' rejected with a message.
                If strNewPropName Is Nothing OrElse strNewPropName = "" Then
                    MessageBox.Show(cwLanguage.clsLanguage.langStr(2132))
                Else
                    'check if the name already exists and return with an error message if thats the case
                    Dim lCustomProps As List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllCustomProperties()
                    Dim blnNameAlreadyExists As Boolean = False
                    ' The whole add lives inside this check, so when GetAllCustomProperties
                    ' returns Nothing, no property is added and nothing is reported.
                    If Not lCustomProps Is Nothing Then
                        Dim customKVP As KeyValuePair(Of Integer, String)
                        Dim strCustomPropExists As String = ""
                        For Each customKVP In lCustomProps
                            ' Duplicates are matched without regard to case, so "MATERIAL" is
                            ' rejected when "Material" already exists.
                            If customKVP.Value.ToUpper.Equals(strNewPropName.ToUpper) = True Then
                                blnNameAlreadyExists = True
                                strCustomPropExists = customKVP.Value
                                Exit For
                            End If
                        Next

                        If blnNameAlreadyExists Then 'the name already exists, return back to dialog with error message
                            MessageBox.Show(cwLanguage.clsLanguage.langStr(2133).Replace("%1", strNewPropName))
                        Else
                            ' The new key is not returned by the insert, so it is found by reading
                            ' the list back. This lookup is case-sensitive, and if no name
                            ' matches, the key stays 0.
                            If Not objDatabase.AddNewCustomProperty(strNewPropName) Then Exit Sub
                            Dim lCustomPropsNew As List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllCustomProperties()
                            Dim intCustomPropKey As Integer = 0
                            If Not lCustomPropsNew Is Nothing Then
                                For Each customKVP In lCustomPropsNew
                                    If customKVP.Value.Equals(strNewPropName) Then
                                        intCustomPropKey = customKVP.Key
                                        Exit For
                                    End If
                                Next

                            End If

                            'Add the custom property to the currently loaded components
                            If objNewCustomProp.chkApplyToAllComp.Checked Then
                                ' Every item held in copyOfComponentList gets the value, not only
                                ' the rows ComponentList currently shows. Tag holds the component
                                ' ID as an integer.
                                For intIndex As Integer = 0 To copyOfComponentList.Items.Count - 1
                                    objDatabase.AddNewCustomPropertyValue(CInt(copyOfComponentList.Items(intIndex).Tag), intCustomPropKey, strNewPropValue)
                                Next
                            Else 'Add the custom property only to the selected components
                                'Adding the custom property to every selected component.
                                Dim selComponents As System.Windows.Forms.ListView.SelectedListViewItemCollection
                                selComponents = ComponentList.SelectedItems
                                If Not selComponents Is Nothing Then
                                    Dim selComponent As ListViewItem
                                    For Each selComponent In selComponents
                                        ' Only the selected rows receive the value. Components
                                        ' that are not selected get no stored value for the new
                                        ' property.
                                        objDatabase.AddNewCustomPropertyValue(CInt(selComponent.Tag), intCustomPropKey, strNewPropValue)
                                    Next
                                End If
                            End If

                            ctlComponent.SetCustomPropertyControlsInRightPanel(strNewPropName, strNewPropValue)
                            System.Windows.Forms.Cursor.Current = Cursors.Default

                            'If needed, add the custom property as a column in the mid Listview
                            If objNewCustomProp.chkShowPropInTable.Checked Then
                                ' The new column is 100 pixels wide and left-aligned.
                                ' BuildComponentList then refills the rows so each one has a cell
                                ' for it.
                                Dim objColumn As New System.Windows.Forms.ColumnHeader()
                                objColumn.Text = strNewPropName
                                objColumn.Width = 100
                                objColumn.TextAlign = HorizontalAlignment.Left
                                ComponentList.Columns.Add(objColumn)

                                'Also we have to give the newly added custom property to copyOfComponentList as well
                                BuildComponentList(False)
                                ' Clones are needed because a ListViewItem can belong to only one
                                ' ListView at a time. The copy must be refilled so it also carries
                                ' the new column's cell.
                                copyOfComponentList.Items.Clear()
                                For Each lvItemFromCompList As ListViewItem In ComponentList.Items
                                    lvItemClone = lvItemFromCompList.Clone
                                    copyOfComponentList.Items.Add(lvItemClone)
                                Next

                                ' Filter controls are created for the new column, then all filter
                                ' controls are laid out again to match the widened header.
                                CreateFilterControls(objColumn.Text)
                                SetFilterControlPositions()

                                ' Whether the property is shown as a column is saved in the ini
                                ' file, in the section named by langStr(2164) with the property
                                ' name as the key. Both branches write a value, so every added
                                ' property gets an entry.
                                iniFileObj.IniWriteBooleanValue(cwLanguage.clsLanguage.langStr(2164), strNewPropName, True)
                            Else
                                iniFileObj.IniWriteBooleanValue(cwLanguage.clsLanguage.langStr(2164), strNewPropName, False)
                            End If
                            ' After the rebuild, selecting the first row reloads the details
                            ' panel. An empty list clears the panel instead.
                            RebuildComponentListBasedOnFilters()
                            If ComponentList.Items.Count > 0 Then
                                ComponentList.Items(0).Selected = True
                            Else
                                ctlComponent.ClearControl()
                            End If
                        End If
                    End If
                End If
                ' Runs on every OK result, including rejected names, so the filter controls always
                ' line up with the current horizontal scroll.
                PositionFilterControlsAccordingToHScrollBar()
            Else
                objNewCustomProp.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub ctlComponent_DeleteCustomProperty() Handles ctlComponent.DeleteCustomPropertyButton
        Dim lCustomProps As List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim strSelectedCustomPropName As String = Nothing
        Dim intPropertyKey As Integer = 0
        Try
            ' The add-column dialog is reused for deletion by changing its title, its label and
            ' the tooltip on its combo box.
            If objAddPropertyColumn Is Nothing OrElse objAddPropertyColumn.IsDisposed = True Then
                objAddPropertyColumn = New frmAddPropertyColumn
            End If

            objAddPropertyColumn.Text = cwLanguage.clsLanguage.langStr(2142) '"Delete column"
            objAddPropertyColumn.lblAvailableProperties.Text = cwLanguage.clsLanguage.langStr(2143)
            Dim columnComboToolTip As New ToolTip()
            columnComboToolTip.SetToolTip(objAddPropertyColumn.cbAddColumn, cwLanguage.clsLanguage.langStr(2136))

            ' The combo box is cleared and refilled on each call, so it lists exactly the property
            ' names now in the database.
            objAddPropertyColumn.cbAddColumn.Items.Clear()
            lCustomProps = objDatabase.GetAllCustomProperties()
            If Not lCustomProps Is Nothing Then
                For Each kvp As KeyValuePair(Of Integer, String) In lCustomProps
                    objAddPropertyColumn.cbAddColumn.Items.Add(kvp.Value)
                Next
            End If

            If objAddPropertyColumn.ShowDialog() = DialogResult.OK Then
                If Not objAddPropertyColumn.cbAddColumn.SelectedItem Is Nothing Then
                    If MessageBox.Show(cwLanguage.clsLanguage.langStr(2145), cwLanguage.clsLanguage.langStr(2146), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor

                        strSelectedCustomPropName = objAddPropertyColumn.cbAddColumn.SelectedItem.ToString
                        ' The key is looked up by exact name after confirmation. If no name
                        ' matches, the key stays 0 and the delete calls below receive 0.
                        lCustomProps = objDatabase.GetAllCustomProperties()
                        If Not lCustomProps Is Nothing Then
                            For Each kvp As KeyValuePair(Of Integer, String) In lCustomProps
                                If kvp.Value.Equals(strSelectedCustomPropName) Then
                                    intPropertyKey = kvp.Key
                                    Exit For
                                End If
                            Next
                        End If

                        ' The property's values are deleted before the property name itself.
                        objDatabase.DeleteCustomPropertyValues(intPropertyKey)
                        objDatabase.DeleteCustomPropertyName(intPropertyKey)

                        'remove column from listview
                        Dim blnColumnFound As Boolean = False
                        Dim objColumn As System.Windows.Forms.ColumnHeader = Nothing
                        ' The column is matched without regard to case. objColumn refers to the
                        ' matched column only when blnColumnFound is True.
                        For Each objColumn In ComponentList.Columns
                            If objColumn.Text.ToUpper.Equals(strSelectedCustomPropName.ToUpper) = True Then
                                blnColumnFound = True
                                Exit For
                            End If
                        Next
                        If blnColumnFound Then
                            ComponentList.Columns.Remove(objColumn)

                            ' Each filtered column owns three panel controls whose keys are a
                            ' prefix plus the column text. They are removed by key only when
                            ' present, because some columns may have no filter controls.
                            If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & objColumn.Text) Then
                                SplitContainerMain.Panel1.Controls.RemoveByKey("cbFilter_" & objColumn.Text)
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey("btnFilter_" & objColumn.Text) Then
                                SplitContainerMain.Panel1.Controls.RemoveByKey("btnFilter_" & objColumn.Text)
                            End If
                            If SplitContainerMain.Panel1.Controls.ContainsKey("btnClearFilter_" & objColumn.Text) Then
                                SplitContainerMain.Panel1.Controls.RemoveByKey("btnClearFilter_" & objColumn.Text)
                            End If

                            ' The same controls are also kept in tracking lists, matched by Tag.
                            ' Each loop exits right after Remove so it never goes on enumerating a
                            ' list it has just changed, and the removed control is then disposed.
                            For Each cboxControl As Windows.Forms.ComboBox In cbBoxControls
                                If cboxControl.Tag.Equals("cbFilter_" & objColumn.Text) Then
                                    cbBoxControls.Remove(cboxControl)
                                    cboxControl.Dispose()
                                    Exit For
                                End If
                            Next

                            For Each filterControl As Windows.Forms.Button In filterBtnControls
                                If filterControl.Tag.Equals("btnFilter_" & objColumn.Text) Then
                                    filterBtnControls.Remove(filterControl)
                                    filterControl.Dispose()
                                    Exit For
                                End If
                            Next

                            For Each clearFilterControl As Windows.Forms.Button In clearFilterBtnControls
                                If clearFilterControl.Tag.Equals("btnClearFilter_" & objColumn.Text) Then
                                    clearFilterBtnControls.Remove(clearFilterControl)
                                    clearFilterControl.Dispose()
                                    Exit For
                                End If
                            Next

                            ' The remaining filter controls are laid out again. ComponentList and
                            ' its cloned copy are rebuilt so neither one keeps a cell for the
                            ' deleted column.
                            SetFilterControlPositions()

                            BuildComponentList(False)
                            copyOfComponentList.Items.Clear()
                            For Each lvItemFromCompList As ListViewItem In ComponentList.Items
                                lvItemClone = lvItemFromCompList.Clone
                                copyOfComponentList.Items.Add(lvItemClone)
                            Next
                        End If

                        ' The property is removed from the right panel whether or not it was shown
                        ' as a column, and then the remaining custom controls are reset.
                        ctlComponent.DeleteCustomPropertyControlFromRightPanel(strSelectedCustomPropName) 'delete from right panel
                        ResetCustomPropertyControls()
                    End If
                End If

                ' Runs whenever the dialog returns OK, even when nothing was chosen or the user
                ' answered No, so the list and selection are always refreshed.
                RebuildComponentListBasedOnFilters()
                If ComponentList.Items.Count > 0 Then
                    ComponentList.Items(0).Selected = True
                Else
                    ctlComponent.ClearControl()
                End If

                PositionFilterControlsAccordingToHScrollBar()
            Else
                ' The dialog is disposed when cancelled, so the next call creates a new one.
                objAddPropertyColumn.Dispose()
                objAddPropertyColumn.Close()
            End If
            ' The tooltip is created on each call and is released here once the dialog has closed.
            columnComboToolTip.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            ' Restores the cursor on every path, including exceptions and the early returns from
            ' the nested checks.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ctlComponent_SetCustomPropertiesValuesInRightPanel() Handles ctlComponent.SetCustomPropertiesValuesInRightPanel
        Dim intCompID As Integer = 0
        Dim strPropValue As String = ""

        ' Values are filled in only when exactly one row is selected. Every known custom property
        ' is looked up for that component ID and passed to the control by name.
        If ComponentList.SelectedItems.Count = 1 Then
            intCompID = CInt(ComponentList.SelectedItems(0).Tag)
            Dim lCustomProps As List(Of KeyValuePair(Of Integer, String)) = objDatabase.GetAllCustomProperties()
            For Each customKVP As KeyValuePair(Of Integer, String) In lCustomProps
                strPropValue = objDatabase.GetCustomComponentPropertiesValue(intCompID, customKVP.Key)
                ctlComponent.SetValuesInCustomPropControl(customKVP.Value, strPropValue)
            Next
        End If


    End Sub

    Private Sub ctlComponent_EditProperties() Handles ctlComponent.EditPropertiesButton
        AddMode = False
        EditMode = True
        EnableEditWindow(True)
    End Sub

    Private Sub ctlComponent_GetCompFileNameAndDocID(ByVal strFileNameIn As String, ByRef docNameOut As String, ByRef docIDOut As String) Handles ctlComponent.GetComponentFileNameAndDocID
        ' Hands off to the swCADFunc singleton, which fills the two ByRef outputs for the caller's
        ' event arguments.
        swCADFunc.clsSWFunc.Instance.GetFileNameAndDocID(strFileNameIn, docNameOut, docIDOut)
    End Sub

    Private Sub ctlComponent_SetNewCustomPropertValueInDatabase(ByVal customPropNewValue As String, ByVal propKey As Integer, ByVal propName As String) Handles ctlComponent.SetNewCustomPropertValueInDatabase
        Dim intKeyCustomProp As Integer = 0

        ' Any nonzero count converts to True, so this runs whenever at least one row is selected.
        If ComponentList.SelectedItems.Count Then
            Dim listViewColCollection As System.Windows.Forms.ListView.ColumnHeaderCollection = ComponentList.Columns
            Dim ColHeader As System.Windows.Forms.ColumnHeader
            For Each ColHeader In listViewColCollection
                If ColHeader.Text.Equals(propName) Then
                    intKeyCustomProp = ColHeader.Index
                    Exit For
                End If
            Next

            ' Only the component in firstSelectedListViewItem is written. A stored value of
            ' Nothing means that component has no row for this key yet, so a new row is inserted;
            ' otherwise the existing row is updated.
            If Not firstSelectedListViewItem Is Nothing Then
                Dim intCompID As Integer = CInt(firstSelectedListViewItem.Tag)
                If objDatabase.GetCustomComponentPropertiesValue(intCompID, propKey) Is Nothing Then
                    objDatabase.InsertIntoCustomComponentPropertyValue(intCompID, propKey, customPropNewValue)
                Else
                    objDatabase.UpdateCustomComponentPropertyValue(customPropNewValue, intCompID, propKey)
                End If
            End If
        End If
    End Sub

    Private Sub PositionFilterControlsAccordingToHScrollBar()
        ' Places the filter controls for the list's current horizontal scroll position, so they
        ' stay under their columns after a layout change.
        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)

        ' The add-column button is brought to the front so the repositioned filter controls cannot
        ' cover it.
        btnAddNewPropertyColumn.BringToFront()
    End Sub

#End Region 'Multi attributes control handling

End Class
