' Keeps the per-column filter controls of ComponentList (filter combo boxes, filter buttons and
' clear-filter buttons) in step with column widths, and rebuilds the list from a database query
' built from column filter values. Each control is found in SplitContainerMain.Panel1 by a name
' made of a prefix and the column header text. When no control has that name, the handler falls
' back to the cbBoxControls, filterBtnControls and clearFilterBtnControls lists, indexed by column
' position. A width change reapplies show/hide rules to the resized column and to every column to
' its right, calling SetFilterControlPositionsAfterHScroll with the current scroll position so the
' controls follow their columns. BuildFilteredComponentList maps localized header texts to field
' names, builds a WHERE clause for objDatabase.GetFilteredComponents and then sets up the menus,
' the counter and the sort order. A filter combo selection first updates baseFilterName through
' SetBaseFilterName and then rebuilds the list.
#Region " Imports "

Option Strict On
Option Explicit On

Imports cwSetupWizardGui
Imports cwLanguage.clsLanguage
Imports cwOPTDEF.clsConstants
Imports cwUDTDEF.clsUDTDefs
Imports cwUDTDEF.clsMisc
Imports cwDatabase.clsLibrary
Imports swCADFunc.clsSolidWorks

#End Region

Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Runs on every column resize. A column narrower than 40 pixels has all its filter controls
    ''' hidden. A wider column shows one of two sets, chosen by the Enabled flag of its btnFilter_
    ''' button: when that button is enabled, the button is shown and the combo and clear button are
    ''' hidden; when it is disabled, the combo and clear button are shown and the button is hidden.
    ''' Columns to the right of the resized one are then rechecked with the same rules, because
    ''' their screen positions moved.
    ''' </summary>
    Private Sub ComponentList_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs) Handles ComponentList.ColumnWidthChanged
        Dim totalCount As Integer = 0
        Dim widthCount As Integer = 0
        Dim resizedColIndex As Integer = 0
        Dim gap As Integer = 0
        ' Reads the width of column 0 before the Try block. The value is overwritten in both
        ' branches before it is used again.
        Dim columnsTotalWidth As Integer = ComponentList.Columns(resizedColIndex).Width
        Dim widthCountAfter As Integer
        Dim x As Integer
        Dim u As Integer
        Dim startIndex As Integer
        Dim colCount As Integer

        Try

            totalCount = ComponentList.Columns.Count

            ' After this loop, resizedColIndex equals e.ColumnIndex when that index is found. If
            ' it is not found, the For counter ends at totalCount, so the Else branch below is
            ' taken. widthCount holds the new width of the resized column.
            If totalCount <> 0 Then
                For resizedColIndex = 0 To totalCount - 1
                    If resizedColIndex = e.ColumnIndex Then
                        widthCount = ComponentList.Columns(e.ColumnIndex).Width
                        Exit For
                    End If
                Next
            End If

            ' This branch handles a resize of the first column. The Else branch handles every
            ' other column and uses e.ColumnIndex directly.
            If resizedColIndex = 0 Then
                ' Below 40 pixels there is no room for the controls. The combo is still given
                ' width widthCount - 25 before it is hidden; for example, a 30-pixel column leaves
                ' a 5-pixel combo.
                If ComponentList.Columns(resizedColIndex).Width < 40 Then
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Width = widthCount - 25
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Refresh()
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                    ElseIf Me.cbBoxControls.Count <> 0 Then
                        CType(cbBoxControls(resizedColIndex), System.Windows.Forms.ComboBox).Hide()
                    End If

                    ' Positions are recalculated for the current horizontal scroll offset before
                    ' the button is hidden, so the controls of the other columns stay aligned
                    ' after the width change.
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                        SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                    ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                        CType(clearFilterBtnControls(resizedColIndex), System.Windows.Forms.Button).Hide()
                    End If

                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                        SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                    ElseIf Me.filterBtnControls.Count <> 0 Then
                        CType(filterBtnControls(resizedColIndex), System.Windows.Forms.Button).Hide()
                    End If
                Else
                    ' If the column has no btnFilter_ control in the panel, nothing is shown or
                    ' hidden for a wide column and the index-based lists are not used.
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                        If SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)).Enabled Then
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                ' The combo is resized to the column width minus 25 pixels, which
                                ' leaves room beside it for the clear-filter button. For example,
                                ' a 120-pixel column gets a 95-pixel combo.
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Width = widthCount - 25
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Refresh()
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                            ElseIf Me.cbBoxControls.Count <> 0 Then
                                CType(cbBoxControls(resizedColIndex), System.Windows.Forms.ComboBox).Hide()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                            ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                CType(clearFilterBtnControls(resizedColIndex), System.Windows.Forms.Button).Hide()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)).Show()
                            ElseIf Me.filterBtnControls.Count <> 0 Then
                                CType(filterBtnControls(resizedColIndex), System.Windows.Forms.Button).Show()
                            End If
                        Else
                            ' With the filter button disabled, the column is showing its combo and
                            ' clear-filter button. The combo is first resized to the new column
                            ' width.
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Width = widthCount - 25
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Refresh()
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(resizedColIndex).Text)).Show()
                            ElseIf Me.cbBoxControls.Count <> 0 Then
                                CType(cbBoxControls(resizedColIndex), System.Windows.Forms.ComboBox).Show()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(resizedColIndex).Text)).Show()
                            ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                CType(clearFilterBtnControls(resizedColIndex), System.Windows.Forms.Button).Show()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(resizedColIndex).Text)).Hide()
                            ElseIf Me.filterBtnControls.Count <> 0 Then
                                CType(filterBtnControls(resizedColIndex), System.Windows.Forms.Button).Hide()
                            End If
                        End If
                    End If
                End If

                ' For a first-column resize, gap sums the widths of the columns left of each later
                ' column. columnsTotalWidth grows from the first column's width to the sum of all
                ' widths; for example, widths 100, 80 and 60 give gap 180 and a total of 240.
                gap = 0

                '********************* calculate the scroll value for dragging the scrollbar *********************
                columnsTotalWidth = ComponentList.Columns(resizedColIndex).Width
                startIndex = resizedColIndex + 1

                ' Each later column that has at least one named filter control triggers a
                ' reposition pass. Unlike the Else branch, visibility is not rechecked here.
                For x = startIndex To totalCount - 1
                    gap = gap + ComponentList.Columns(x - 1).Width
                    columnsTotalWidth = columnsTotalWidth + ComponentList.Columns(x).Width
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(x).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                    End If
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(x).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                    End If
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(x).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                    End If
                Next

            Else
                ' Sums the widths of columns 0 up to and including the resized one. For example,
                ' widths 100, 80 and 60 with column 2 resized give 240, the right edge of that
                ' column.
                widthCountAfter = 0
                For colCount = 0 To e.ColumnIndex
                    widthCountAfter = widthCountAfter + ComponentList.Columns(colCount).Width
                Next

                gap = widthCountAfter
                columnsTotalWidth = widthCountAfter

                ' Same three-way rule as in the first-column branch, applied to the column given
                ' by e.ColumnIndex.
                If ComponentList.Columns(e.ColumnIndex).Width < 40 Then
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                        ' The combo still gets its width set from the column's new width, even
                        ' though it is hidden right after.
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Width = widthCount - 25
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Refresh()
                        SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                    ElseIf Me.cbBoxControls.Count <> 0 Then
                        CType(cbBoxControls(e.ColumnIndex), System.Windows.Forms.ComboBox).Hide()
                    End If
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                        SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                    ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                        CType(clearFilterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Hide()
                    End If
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                        SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                        SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                    ElseIf Me.filterBtnControls.Count <> 0 Then
                        CType(filterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Hide()
                    End If
                Else
                    ' For a wide column, the Enabled state of its filter button decides which
                    ' controls are visible. Without a named filter button, this column is left as
                    ' it is.
                    If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                        If SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Enabled Then
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Width = widthCount - 25
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Refresh()
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                            ElseIf Me.cbBoxControls.Count <> 0 Then
                                CType(cbBoxControls(e.ColumnIndex), System.Windows.Forms.ComboBox).Hide()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                            ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                CType(clearFilterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Hide()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Show()
                            ElseIf Me.filterBtnControls.Count <> 0 Then
                                CType(filterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Show()
                            End If
                        Else
                            ' A disabled filter button means the column's combo and clear button
                            ' are the visible pair, so the combo is resized to widthCount - 25 and
                            ' both are shown.
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Width = widthCount - 25
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Refresh()
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Show()
                            ElseIf Me.cbBoxControls.Count <> 0 Then
                                CType(cbBoxControls(e.ColumnIndex), System.Windows.Forms.ComboBox).Show()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Show()
                            ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                CType(clearFilterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Show()
                            End If

                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(e.ColumnIndex).Text)).Hide()
                            ElseIf Me.filterBtnControls.Count <> 0 Then
                                CType(filterBtnControls(e.ColumnIndex), System.Windows.Forms.Button).Hide()
                            End If
                        End If
                    End If
                End If

                ' When the last column is resized, no columns lie to its right, so the loop is
                ' skipped.
                If e.ColumnIndex <> totalCount - 1 Then

                    '********************* calculate the scroll value for dragging the scrollbar *********************
                    startIndex = e.ColumnIndex + 1
                    ' Every column to the right moved by the change in width, so its controls are
                    ' repositioned and its visibility is re-evaluated. Combo widths of these
                    ' columns are not changed, because their own widths did not change.
                    For u = startIndex To totalCount - 1
                        columnsTotalWidth = columnsTotalWidth + ComponentList.Columns(u).Width
                        ' A narrow column to the right loses all three controls, repositioning the
                        ' panel before each named control is hidden.
                        If ComponentList.Columns(u).Width < 40 Then
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(u).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(u).Text)).Hide()
                            ElseIf Me.cbBoxControls.Count <> 0 Then
                                CType(cbBoxControls(u), System.Windows.Forms.ComboBox).Hide()
                            End If
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)).Hide()
                            ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                CType(clearFilterBtnControls(u), System.Windows.Forms.Button).Hide()
                            End If
                            If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(u).Text)) Then
                                SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(u).Text)).Hide()
                            ElseIf Me.filterBtnControls.Count <> 0 Then
                                CType(filterBtnControls(u), System.Windows.Forms.Button).Hide()
                            End If
                        ElseIf SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(u).Text)) Then
                            If SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(u).Text)).Enabled Then
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(u).Text)).Hide()
                                ElseIf Me.cbBoxControls.Count <> 0 Then
                                    CType(cbBoxControls(u), System.Windows.Forms.ComboBox).Hide()
                                End If
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)).Hide()
                                ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                    CType(clearFilterBtnControls(u), System.Windows.Forms.Button).Hide()
                                End If
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(u).Text)).Show()
                                ElseIf Me.filterBtnControls.Count <> 0 Then
                                    CType(filterBtnControls(u), System.Windows.Forms.Button).Show()
                                End If
                            Else
                                ' A disabled filter button means this column's combo and clear
                                ' button should be visible, so they are shown and the button is
                                ' hidden.
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", ComponentList.Columns(u).Text)).Show()
                                ElseIf Me.cbBoxControls.Count <> 0 Then
                                    CType(cbBoxControls(u), System.Windows.Forms.ComboBox).Show()
                                End If
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("btnClearFilter_", ComponentList.Columns(u).Text)).Show()
                                ElseIf Me.clearFilterBtnControls.Count <> 0 Then
                                    CType(clearFilterBtnControls(u), System.Windows.Forms.Button).Show()
                                End If
                                If SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("btnFilter_", ComponentList.Columns(u).Text)) Then
                                    SetFilterControlPositionsAfterHScroll(ComponentList.HScrollPos)
                                    SplitContainerMain.Panel1.Controls(String.Concat("btnFilter_", ComponentList.Columns(u).Text)).Hide()
                                ElseIf Me.filterBtnControls.Count <> 0 Then
                                    CType(filterBtnControls(u), System.Windows.Forms.Button).Hide()
                                End If
                            End If
                        End If
                        ' gap accumulates the widths up to and including column u, so at the end
                        ' of the loop it matches columnsTotalWidth.
                        gap = gap + ComponentList.Columns(u).Width
                    Next
                End If
            End If
            ' Filter controls that were just shown sit in the same form and may overlap this
            ' button. Raising it keeps it on top of them.
            btnAddNewPropertyColumn.BringToFront()

        Catch ex As Exception
            ' Any failure in the handler is shown to the user as the full exception text and is
            ' not rethrown, so column resizing goes on.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Takes pairs of (column header text, filter value) and fills ComponentList with the matching
    ''' components. Header texts come from the language table, so they are compared against langStr
    ''' entries rather than fixed strings. Pairs whose header matches none of the five known columns
    ''' are dropped. The list is cleared first, so a failed or empty query leaves it empty.
    ''' </summary>
    Private Sub BuildFilteredComponentList(ByVal colNameAndFilterStrList As List(Of KeyValuePair(Of String, String)))
        Dim filteredComponents() As cwUDTDEF.clsComponent = Nothing
        Dim wasCompleted As Boolean
        Dim translatedList As New List(Of KeyValuePair(Of String, String))
        Dim filterStr As String
        Dim lstItem As ListViewItem

        Try
            Me.Cursor = Cursors.WaitCursor
            ComponentList.Items.Clear()

            'translate standard col name into type name used in the filter function
            For Each listitem As KeyValuePair(Of String, String) In colNameAndFilterStrList
                ' Each recognised localized column title is mapped to the field name the filter
                ' query expects. Equals is an exact, case-sensitive match.
                If (listitem.Key.Equals(langStr(383))) Then
                    translatedList.Add(New KeyValuePair(Of String, String)("Name", listitem.Value))
                ElseIf (listitem.Key.Equals(langStr(382))) Then
                    translatedList.Add(New KeyValuePair(Of String, String)("PartNumber", listitem.Value))
                ElseIf (listitem.Key.Equals(langStr(2125))) Then
                    translatedList.Add(New KeyValuePair(Of String, String)("DeviceClass", listitem.Value))
                ElseIf (listitem.Key.Equals(langStr(812))) Then
                    translatedList.Add(New KeyValuePair(Of String, String)("RefDesSeed", listitem.Value))
                ElseIf (listitem.Key.Equals(langStr(337))) Then
                    ' Height is converted before it is compared. The input is parsed with CDbl and
                    ' divided by 1000, so "25" becomes 0.025. CDbl and ToString follow the current
                    ' culture, and a non-numeric value throws, which is caught below.
                    translatedList.Add(New KeyValuePair(Of String, String)("Height", (CDbl(listitem.Value) / 1000).ToString))
                End If

            Next
            ' Builds one equality test per pair, joined with AND. Single quotes inside values are
            ' doubled, so the pair (Name, O'Neil) becomes Name='O''Neil'.
            If (Not translatedList Is Nothing AndAlso translatedList.Count <> 0) Then
                filterStr = "WHERE"

                For Each item As KeyValuePair(Of String, String) In translatedList
                    filterStr = filterStr & String.Concat(" ", item.Key, "=", "'", Replace(item.Value, "'", "''"), "'", " AND")
                Next
                ' Each test ends with " AND", so its last four characters are cut. For example,
                ' "WHERE Name='A' AND" becomes "WHERE Name='A'".
                filterStr = filterStr.Remove(filterStr.Length - 4)
                filteredComponents = objDatabase.GetFilteredComponents(filterStr, wasCompleted)
            End If
            ' With no recognised filters, the query is never run and wasCompleted stays False. The
            ' list then stays empty and the menus are disabled below.
            If (wasCompleted And Not filteredComponents Is Nothing) Then

                ' UBound gives the last index of the returned array. Each component is turned into
                ' a list row by RefreshComponentListItem before the row is added.
                For i As Integer = 0 To UBound(filteredComponents)
                    lstItem = New ListViewItem
                    RefreshComponentListItem(lstItem, filteredComponents(i), False)
                    ComponentList.Items.Add(lstItem)
                Next
            End If
            ' Menu commands that act on list items are enabled only when the list has rows. The
            ' counter starts at "1/N" for N rows, and the rows are sorted ascending on column 0.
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
                lblCount.Text = String.Concat("1/", CStr(ComponentList.Items.Count))
                SortAscending = True
                SortColumns(0)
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
                ' With no rows, the counter reads "0/0", the title falls back to the application
                ' name plus a localized text, and the detail control is cleared.
                lblCount.Text = "0/0"
                Me.Text = String.Concat(AppName, " ", langStr(333))
                ctlComponent.ClearControl()
            End If
        Catch ex As Exception
            ' Errors, including a bad Height value, are reported with a localized prefix and the
            ' full exception text. They are not rethrown.
            DevComponents.DotNetBar.MessageBoxEx.Show(String.Concat(langStr(339), " ", ex.ToString), AppName, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        Finally
            ' The Finally block runs on success and on failure alike, so the feedback label is
            ' always cleared and the wait cursor is always restored.
            lblFeedback.Text = ""
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for combo boxes whose SelectedIndexChanged event is
    ''' wired to it at run time. baseFilterName is updated first, before the list is rebuilt from
    ''' the current filters.
    ''' </summary>
    Private Sub FilterComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        SetBaseFilterName()
        RebuildComponentListBasedOnFilters()
        ' After the rebuild, the first row is selected and the custom-property buttons are
        ' enabled. When no rows match, the detail control is cleared and those buttons are
        ' disabled, so nothing can be edited.
        If Me.ComponentList.Items.Count > 0 Then
            Me.ComponentList.Items(0).Selected = True
            Me.ctlComponent.EnableAddNewCustomPropertyButton(True)
            Me.ctlComponent.EnableDeleteCustomPropertyButton(True)
            Me.ctlComponent.EnableEditPropertyButton(True)
        Else
            ctlComponent.ClearControl()

            Me.ctlComponent.EnableAddNewCustomPropertyButton(False)
            Me.ctlComponent.EnableDeleteCustomPropertyButton(False)
            Me.ctlComponent.EnableEditPropertyButton(False)
        End If

    End Sub

    ''' <summary>
    ''' Widens the dropdown part of a combo to fit its longest item and never narrows it below its
    ''' current DropDownWidth. Each item is measured with the form's Font, not the combo's, and gets
    ''' 4 pixels of padding.
    ''' </summary>
    Private Sub FilterComboBox_AdjustComboBoxWidth(sender As Object, e As EventArgs)
        'adjust combobox width to match longest string (the dropdown extends left to the beginning of the combobox)
        Dim cbo As ComboBox = DirectCast(sender, ComboBox)
        Dim maxWidth As Integer = cbo.DropDownWidth
        Dim g As Graphics = cbo.CreateGraphics()
        Dim vertScrollBarWidth As Integer
        ' A vertical scrollbar appears only when there are more items than MaxDropDownItems. For
        ' example, 12 items with a maximum of 8 add the system scrollbar width to every measured
        ' item.
        If cbo.Items.Count > cbo.MaxDropDownItems Then
            vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        Else
            vertScrollBarWidth = 0
        End If

        Dim newWidth As Integer = 0
        ' Every item must be a String. Any other item type makes the loop throw an
        ' InvalidCastException, because this method has no handler.
        For Each s As String In cbo.Items
            newWidth = CInt(g.MeasureString(s, Font).Width) + vertScrollBarWidth + 4
            If maxWidth < newWidth Then
                maxWidth = newWidth
            End If
        Next
        ' The Graphics object from CreateGraphics is released before the new width is applied.
        g.Dispose()
        cbo.DropDownWidth = maxWidth
    End Sub

    ''' <summary>
    ''' Counts the enabled cbFilter_ combos across all columns. Only when exactly one is enabled is
    ''' its name stored in baseFilterName. With zero, or with two or more, baseFilterName keeps
    ''' whatever value it had before.
    ''' </summary>
    Private Sub SetBaseFilterName()
        'assume that only one cbx at a time is used to rebuild the list
        Dim baseFilters As Integer = 0
        Dim colHeaders As ListView.ColumnHeaderCollection = ComponentList.Columns
        For Each objCol As ColumnHeader In colHeaders
            If Me.SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", objCol.Text)) AndAlso Me.SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", objCol.Text)).Enabled Then
                baseFilters = baseFilters + 1
            End If
        Next objCol

        ' Exactly one enabled combo was found, so this second pass is sure to find and store a
        ' single name.
        If baseFilters = 1 Then
            For Each objCol As ColumnHeader In colHeaders
                If Me.SplitContainerMain.Panel1.Controls.ContainsKey(String.Concat("cbFilter_", objCol.Text)) AndAlso Me.SplitContainerMain.Panel1.Controls(String.Concat("cbFilter_", objCol.Text)).Enabled Then
                    baseFilterName = String.Concat("cbFilter_", objCol.Text)
                End If
            Next objCol
        End If
    End Sub

End Class
