' Keeps a filter combo box, a filter button and a clear-filter button lined up over each column of
' ComponentList. The three lists cbBoxControls, filterBtnControls and clearFilterBtnControls are
' read by column index, so entry i of each belongs to column i.
' DeleteColumnAndCreateFilterControls drops a column and puts new, unplaced controls named after
' the new header into the old slot. SetFilterControlPositionsAfterHScroll then adds every control
' to Panel1 at a spot worked out from column widths minus the horizontal scroll offset. The scroll
' and resize handlers rerun this layout.
Partial Public Class frmMain
  Inherits DevComponents.DotNetBar.Office2007Form

  Public Delegate Sub LibraryInfoChangedEventHandler()


  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ' Remove and create filter combo boxes
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  Private Sub DeleteColumnAndCreateFilterControls(ByVal oldHeader As ColumnHeader, ByVal newHeader As ColumnHeader)
    Try
      Dim cbBox As ComboBox
      Dim btn As Button

      ' Controls are found by the key prefix plus the header text, so two headers with the same
      ' text would map to the same control names.
      ComponentList.Columns.Remove(oldHeader)
      If SplitContainerMain.Panel1.Controls.ContainsKey("cbFilter_" & oldHeader.Text) Then
        SplitContainerMain.Panel1.Controls.RemoveByKey("cbFilter_" & oldHeader.Text)
      End If
      If SplitContainerMain.Panel1.Controls.ContainsKey("btnFilter_" & oldHeader.Text) Then
        SplitContainerMain.Panel1.Controls.RemoveByKey("btnFilter_" & oldHeader.Text)
      End If
      If SplitContainerMain.Panel1.Controls.ContainsKey("btnClearFilter_" & oldHeader.Text) Then
        SplitContainerMain.Panel1.Controls.RemoveByKey("btnClearFilter_" & oldHeader.Text)
      End If

      ' The index where the old combo box was found is reused as the insert index for both button
      ' lists. This keeps the three lists lined up by column.
      Dim i As Integer = -1
      For Each cb As ComboBox In cbBoxControls
        i += 1
        If cb.Tag.Equals("cbFilter_" & oldHeader.Text) Then
          ' Taking an item out of the list during For Each would break the next step of the loop;
          ' the Exit For below ends the loop before that step runs.
          cbBoxControls.Remove(cb)
          cb.Dispose()
          cbBox = New ComboBox
          cbBox.Name = "cbFilter_" & newHeader.Text
          cbBox.Tag = "cbFilter_" & newHeader.Text
          cbBox.Enabled = False
          cbBox.DropDownStyle = ComboBoxStyle.DropDownList
          ' The new combo box starts hidden and disabled and is not added to the panel here.
          ' SetFilterControlPositionsAfterHScroll adds it later.
          cbBox.Hide()
          AddHandler cbBox.SelectedIndexChanged, AddressOf FilterComboBox_SelectedIndexChanged
          cbBoxControls.Insert(i, cbBox)
          Exit For
        End If
      Next

      For Each b As Button In filterBtnControls
        If b.Tag.Equals("btnFilter_" & oldHeader.Text) Then
          filterBtnControls.Remove(b)
          b.Dispose()
          btn = New Button
          btn.Name = "btnFilter_" & newHeader.Text
          btn.Tag = "btnFilter_" & newHeader.Text
          btn.Width = 11
          btn.Height = 11
          btn.FlatStyle = FlatStyle.Flat
          btn.FlatAppearance.BorderSize = 0
          btn.BackColor = Color.Transparent
          btn.BackgroundImage = My.Resources.resImages.filter_11x11
          btn.BackgroundImageLayout = ImageLayout.None
          btn.ImageAlign = ContentAlignment.MiddleCenter
          btn.BringToFront()
          AddHandler btn.Click, AddressOf FilterButton_Click
          filterBtnControls.Insert(i, btn)
          Exit For
        End If
      Next

      For Each b As Button In clearFilterBtnControls
        If b.Tag.Equals("btnClearFilter_" & oldHeader.Text) Then
          clearFilterBtnControls.Remove(b)
          b.Dispose()
          btn = New Button
          btn.Name = "btnClearFilter_" & newHeader.Text
          btn.Tag = "btnClearFilter_" & newHeader.Text
          btn.Width = 16
          btn.Height = 16
          btn.FlatStyle = FlatStyle.Flat
          btn.FlatAppearance.BorderSize = 0
          btn.BackColor = Color.Transparent
          btn.BackgroundImage = My.Resources.resImages.Close_16x16
          btn.BackgroundImageLayout = ImageLayout.None
          btn.ImageAlign = ContentAlignment.MiddleCenter
          btn.Hide()
          AddHandler btn.Click, AddressOf ClearFilterButton_Click
          clearFilterBtnControls.Insert(i, btn)
          Exit For
        End If
      Next

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub


  ' ======================================================================================
  ' set the positions of filter controls after H-Scroll
  ' ======================================================================================
  Private Sub SetFilterControlPositionsAfterHScroll(ByVal scrollPos As Integer)
    Dim colHeaders As System.Windows.Forms.ListView.ColumnHeaderCollection = ComponentList.Columns
    Dim cbBoxWidth As Integer = colHeaders(0).Width
    Dim b As Rectangle = SplitContainerMain.Panel1.Bounds

    Try
      ' Each pass reads entry i from all three lists and colHeaders(i). Each list and the column
      ' collection therefore need at least as many entries as cbBoxControls, or the catch below
      ' reports the index error.
      For i As Integer = 0 To (cbBoxControls.Count - 1)
        Dim cbBox As ComboBox = cbBoxControls.Item(i)
        Dim filterButton As Button = filterBtnControls.Item(i)
        Dim clearFilterButton As Button = clearFilterBtnControls.Item(i)

        If i = 0 Then
          ' Example: column 0 is 120 wide and the scroll is 0. The combo box sits at X+8 and is 95
          ' wide, the filter button is at 109 and the clear button is at 104. For column 0 the
          ' button spots do not add b.X.
          cbBox.Location = New Point(b.X + 8 - scrollPos, b.Y + 3)
          cbBox.Width = colHeaders(i).Width - 25
          SplitContainerMain.Panel1.Controls.Add(cbBox)

          filterButton.Location = New Point(colHeaders(i).Width - 11 - scrollPos, b.Y + 32)
          SplitContainerMain.Panel1.Controls.Add(filterButton)
          ' Only the filter button is raised in the z-order on each pass; the clear button is not.
          filterButton.BringToFront()

          clearFilterButton.Location = New Point(colHeaders(i).Width - 16 - scrollPos, b.Y + 6)
          SplitContainerMain.Panel1.Controls.Add(clearFilterButton)
        Else
          ' offset adds up the widths of the columns before i, which gives the left edge of column
          ' i. width adds up the widths through column i, which gives its right edge. Example:
          ' widths are 120 and 80, i is 1 and the scroll is 30. The combo box goes to X+98 and is
          ' 55 wide, the filter button to X+159 and the clear button to X+154.
          Dim ii As Integer = 0
          Dim offset As Integer = 0
          Dim width As Integer = 0
          While ii < i
            offset += colHeaders(ii).Width
            ii += 1
          End While

          cbBox.Location = New Point(b.X + offset + 8 - scrollPos, b.Y + 3)
          cbBox.Width = colHeaders(i).Width - 25
          SplitContainerMain.Panel1.Controls.Add(cbBox)

          ii = 0
          While ii <= i
            width += colHeaders(ii).Width
            ii += 1
          End While
          filterButton.Location = New Point(b.X + width - 11 - scrollPos, b.Y + 32)
          SplitContainerMain.Panel1.Controls.Add(filterButton)
          filterButton.BringToFront()

          clearFilterButton.Location = New Point(b.X + width - 16 - scrollPos, b.Y + 6)
          SplitContainerMain.Panel1.Controls.Add(clearFilterButton)
        End If
      Next

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub


  Private Sub ComponentList_HScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentList.HScroll
    ' Passing the current scroll offset moves every filter control left by that many pixels, so
    ' each one stays over its column.
    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
    ' The controls were just added to the panel again, so this raises the add-column button above
    ' them.
    btnAddNewPropertyColumn.BringToFront()

  End Sub


  ''' <summary>
  ''' This handles the Resize of the whole SplitContainerMain, not only Panel1, and runs the same
  ''' layout as the scroll handler.
  ''' </summary>
  Private Sub SplitContainerMain_Panel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainerMain.Resize
    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
    btnAddNewPropertyColumn.BringToFront()
  End Sub


  Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
    btnAddNewPropertyColumn.BringToFront()
  End Sub


End Class
