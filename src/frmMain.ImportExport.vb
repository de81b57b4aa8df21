' Moves component library data between the application's database and outside files through the
' main form's handlers. ImportFromFile reads a delimited text file one line at a time and picks a
' row layout from the number of fields on each line. For each row that objDatabase.FindComponent
' does not find, it adds a component, and for the widest rows it also adds built-in and custom
' property values. ImportFromDatabase hands a chosen database file to objDatabase.ImportDBItems,
' SaveDatabaseToTextfile writes every component back out as delimited lines, and SaveDatabase
' copies the library database file. Every file dialog here starts in
' clsOptions.Instance.LastCustomFolder, three of the four dialogs store the chosen folder back
' there, and the swXDotWorks option changes both the import checks and the exported columns.
Imports DevComponents.DotNetBar
Imports cwOPTDEF
Imports cwLanguage.clsLanguage
Imports cwUDTDEF


Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Import components form a text (.csv) file.
    ''' </summary>
    ''' <returns>TRUE if import was sucessful.</returns>
    Private Function ImportFromFile() As Boolean

        ' CurrentID and ver are handed to every FindComponent call; after a successful lookup,
        ' CurrentID is the ID that the property values further down are attached to.
        Dim CurrentID As Integer
        Dim strfileName As String
        Dim strRecord As String
        Dim strField() As String
        Dim strTempField() As String
        Dim FieldSeparator As String
        Dim PartName As String
        Dim CABPath As String
        Dim CABName As String
        Dim CABRefDes As String
        Dim DeviceClass As String
        Dim CADConfig As String
        Dim Material As String

        Dim objImportFile As OpenFileDialog
        ' ImportLines counts every line read, including lines with an unknown layout that the user
        ' chose to skip; ImportedParts and ExistingParts feed the final summary.
        Dim ImportLines As Long
        Dim ImportedParts As Long
        Dim ExistingParts As Long
        Dim ver As Double
        Dim Added As Boolean

        Dim PropertiesList As List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim CustomPropertiesList As List(Of KeyValuePair(Of Integer, String)) = Nothing

        objImportFile = New OpenFileDialog
        objImportFile.Title = langStr(348)
        ' FilterIndex is 1-based, and the Select Case below maps positions 1 to 5 of this list to
        ' a separator, so adding or reordering entries here changes which separator each choice
        ' uses.
        objImportFile.Filter = langStr(1088) + " (*.csv)|*.csv|" + langStr(1089) + " (*.csv)|*.csv|" + langStr(1088) + " (*.txt)|*.txt|" + langStr(1090) + " (*.txt) |*.txt|" + langStr(1393) + " (*.xrf) |*.xrf"
        ' The dialog opens in the last used folder; after OK, the folder of the chosen file is
        ' stored back for the next dialog.
        objImportFile.InitialDirectory = clsOptions.Instance.LastCustomFolder

        Try
            'Display Open File selection
            If objImportFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                strfileName = objImportFile.FileName
                'add the path of the selected library file to options
                clsOptions.Instance.LastCustomFolder = objDatabase.PathOnly(strfileName)

                ' If the name is empty, the Try ends without a Return and the function yields its
                ' default value of False.
                If strfileName <> "" Then
                    Me.Cursor = Cursors.WaitCursor
                    'Setup CSV field separator
                    Select Case objImportFile.FilterIndex
                        Case 1
                            FieldSeparator = ","
                        Case 2
                            FieldSeparator = vbTab
                        Case 3
                            FieldSeparator = ","
                        Case 4
                            FieldSeparator = clsOptions.Instance.FieldDelimiter
                        Case Else
                            FieldSeparator = "="
                    End Select

                    Using objFileStream As New System.IO.StreamReader(strfileName)
                        ' Lets pending window messages run once before reading starts.
                        Windows.Forms.Application.DoEvents()
                        Do Until objFileStream.EndOfStream
                            strRecord = objFileStream.ReadLine()
                            ' Split keeps empty fields and does no quote handling, so a separator
                            ' inside a value adds a field and moves the row into a different
                            ' layout case.
                            strField = Split(strRecord, FieldSeparator)
                            lblFeedback.Text = langStr(349, CStr(ImportedParts + 1))

                            ' The layout is chosen by UBound, the highest index, which is one less
                            ' than the field count: Case 4 means five fields, Case 9 means ten,
                            ' and so on. Select Case takes the first Case that matches, so the
                            ' open-ended branch only receives upper bounds that none of the fixed
                            ' cases above it matches.
                            Select Case UBound(strField)
                                Case 1
                                    ' Two-field layout with a name and a file reference. The name
                                    ' is upper-cased and also used as the reference-designator
                                    ' value.
                                    PartName = strField(0).ToUpper
                                    ' The second field may carry a configuration after "|". For
                                    ' example, "C:\parts\r1.prt|Small" takes the path and short
                                    ' name from the first segment and gives the configuration
                                    ' "Small". With no "|", or with more than one, only the first
                                    ' segment is used and the configuration is empty.
                                    strTempField = Split(strField(1), "|")
                                    Select Case UBound(strTempField)
                                        Case 0
                                            CABPath = objDatabase.PathOnly(strTempField(0))
                                            CABName = objDatabase.ShortNameOnly(strTempField(0))
                                            CABRefDes = PartName
                                            CADConfig = ""
                                        Case 1
                                            CABPath = objDatabase.PathOnly(strTempField(0))
                                            CABName = objDatabase.ShortNameOnly(strTempField(0))
                                            CABRefDes = PartName
                                            CADConfig = strTempField(1)
                                        Case Else
                                            CABPath = objDatabase.PathOnly(strTempField(0))
                                            CABName = objDatabase.ShortNameOnly(strTempField(0))
                                            CABRefDes = PartName
                                            CADConfig = ""
                                    End Select
                                    ' With no file name, the part name plus the configured CAD
                                    ' extension is used. The next line then appends the extension
                                    ' to any name that lacks it anywhere, compared
                                    ' case-insensitively.
                                    If CABName = "" Then CABName = (PartName & clsOptions.Instance.CADPartExt)
                                    If InStr(CABName, clsOptions.Instance.CADPartExt, CompareMethod.Text) = 0 Then CABName = CABName & clsOptions.Instance.CADPartExt
                                    ' The device class is the first character of the raw name, or
                                    ' "N" when that character is a digit; for example "R100" gives
                                    ' "R" and "2N3904" gives "N".
                                    If IsNumeric(Mid(strField(0), 1, 1)) Then DeviceClass = "N" Else DeviceClass = Mid(strField(0), 1, 1)
                                    Material = "1"
                                    ' Only rows not already in the library are added; a row that
                                    ' is found only counts as existing. In this case and the next
                                    ' five, ImportedParts rises whether or not AddComponentAsText
                                    ' reports success.
                                    If objDatabase.FindComponent(PartName, CABRefDes, "0", 1, CurrentID, ver, "") = False Then
                                        Added = objDatabase.AddComponentAsText(False, PartName, CABRefDes, CABPath, CABName, CADConfig, "0", clsOptions.Instance.Orientation.ToString, DeviceClass, 3, 1, 0, 0, 0)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If

                                ' Five fields: the name (also used as part number), path, file
                                ' name, configuration, and a fifth value that is also the third
                                ' FindComponent argument. Material is fixed at "1".
                                Case 4
                                    'If the first letter is a number it goes into "Other"
                                    If (IsNumeric(Mid(strField(0), 1, 1))) Then DeviceClass = "N" Else DeviceClass = Mid(strField(0), 1, 1)
                                    Material = "1"
                                    If objDatabase.FindComponent(strField(0), strField(0), strField(4), "0", CurrentID, ver, "") = False Then
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(0), strField(1), strField(2), strField(3), strField(4), Material, DeviceClass, 3, 0, 0, 0, 0, 0, 0)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Six fields: the same as Case 4, except that the sixth field is
                                ' passed where Case 4 passes the fixed Material "1".
                                Case 5
                                    If (IsNumeric(Mid(strField(0), 1, 1))) Then DeviceClass = "N" Else DeviceClass = Mid(strField(0), 1, 1)
                                    If objDatabase.FindComponent(strField(0), strField(0), strField(4), "0", CurrentID, ver, "") = False Then
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), DeviceClass, 3, 0, 0, 0, 0, 0, 0)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Ten fields, each passed in position. Fields 8 and 9 are parsed
                                ' as integers for CadSys and Orientation, and a value that does
                                ' not parse gives 0, because TryParse sets its output to 0 on
                                ' failure.
                                Case 9
                                    If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") = False Then
                                        Dim CadSys As Integer = 0
                                        Dim Orientation As Integer = 0
                                        Integer.TryParse(strField(8), CadSys)
                                        Integer.TryParse(strField(9), Orientation)
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, 0, 0, 0, 0, 0)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Thirteen fields: adds X, Y and Z from fields 10 to 12, parsed as
                                ' Double with the current culture. The decimal separator in the
                                ' file must therefore match the machine settings, and a failed
                                ' parse gives 0.
                                Case 12
                                    If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") = False Then
                                        Dim CadSys As Integer = 0
                                        Dim Orientation As Integer = 0
                                        Dim X As Double = 0
                                        Dim Y As Double = 0
                                        Dim Z As Double = 0
                                        Integer.TryParse(strField(8), CadSys)
                                        Integer.TryParse(strField(9), Orientation)
                                        Double.TryParse(strField(10), X)
                                        Double.TryParse(strField(11), Y)
                                        Double.TryParse(strField(12), Z)
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, X, Y, Z, 0, 0)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Fourteen fields: also reads R from field 13 and passes it as the
                                ' last numeric argument.
                                Case 13
                                    If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") = False Then
                                        Dim CadSys As Integer = 0
                                        Dim Orientation As Integer = 0
                                        Dim X As Double = 0
                                        Dim Y As Double = 0
                                        Dim Z As Double = 0
                                        Dim R As Double = 0
                                        Integer.TryParse(strField(8), CadSys)
                                        Integer.TryParse(strField(9), Orientation)
                                        Double.TryParse(strField(10), X)
                                        Double.TryParse(strField(11), Y)
                                        Double.TryParse(strField(12), Z)
                                        Double.TryParse(strField(13), R)
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, X, Y, Z, 0, R)
                                        ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Fifteen fields: field 14 is passed as an extra text argument.
                                ' From this case on, ImportedParts only grows when the add reports
                                ' success.
                                Case 14
                                    If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") = False Then
                                        Dim CadSys As Integer = 0
                                        Dim Orientation As Integer = 0
                                        Dim X As Double = 0
                                        Dim Y As Double = 0
                                        Dim Z As Double = 0
                                        Dim R As Double = 0
                                        Integer.TryParse(strField(8), CadSys)
                                        Integer.TryParse(strField(9), Orientation)
                                        Double.TryParse(strField(10), X)
                                        Double.TryParse(strField(11), Y)
                                        Double.TryParse(strField(12), Z)
                                        Double.TryParse(strField(13), R)
                                        Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, X, Y, Z, 0, R, strField(14))
                                        If Added Then ImportedParts += 1
                                    Else
                                        ExistingParts += 1
                                    End If
                                ' Widest rows: the same first fifteen columns, followed by
                                ' optional built-in property columns and then custom property
                                ' columns. Their positions are set by COMPONENTS_TABLE_MIN_COLUMNS
                                ' and COMPONENTS_TABLE_MAX_COLUMNS.
                                Case Is >= COMPONENTS_TABLE_MIN_COLUMNS
                                    If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") = False Then
                                        Dim CadSys As Integer = 0
                                        Dim Orientation As Integer = 0
                                        Dim X As Double = 0
                                        Dim Y As Double = 0
                                        Dim Z As Double = 0
                                        Dim R As Double = 0
                                        Integer.TryParse(strField(8), CadSys)
                                        Integer.TryParse(strField(9), Orientation)
                                        Double.TryParse(strField(10), X)
                                        Double.TryParse(strField(11), Y)
                                        Double.TryParse(strField(12), Z)
                                        Double.TryParse(strField(13), R)

                                        ' When the swXDotWorks option is on, a row is added only
                                        ' if field 15 is not blank, and that value is passed as an
                                        ' extra argument. Otherwise the row is counted neither as
                                        ' imported nor as existing. The property steps below still
                                        ' run, but they only write when their own lookup finds the
                                        ' component.
                                        Added = False
                                        If (clsOptions.Instance.IsSwXDotWorks) Then
                                            If (Not String.IsNullOrEmpty(strField(15).Trim())) Then
                                                'We import SwDocID if swXDotWorks extension exists and this field is not empty.
                                                Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, X, Y, Z, 0, R, strField(14), strField(15))
                                            End If
                                        Else
                                            Added = objDatabase.AddComponentAsText(False, strField(0), strField(1), strField(2), strField(3), strField(4), strField(5), strField(6), strField(7), CadSys, Orientation, X, Y, Z, 0, R, strField(14))
                                        End If
                                        If Added Then ImportedParts += 1

                                        'Import component properties if exists
                                        Dim ColumnsCount As Integer = UBound(strField)
                                        Dim ComponentsPropertiesValues As ArrayList = New ArrayList
                                        ' The property list is read again for every row, and its
                                        ' order decides which property each column fills.
                                        PropertiesList = objDatabase.GetAllProperties
                                        If ColumnsCount >= COMPONENTS_TABLE_MIN_COLUMNS Then
                                            ' Collects the columns from MIN up to MAX minus 1 as
                                            ' built-in property values. For example, if the bounds
                                            ' were 15 and 20 and a row's upper bound were 22,
                                            ' columns 15 to 19 would go here and columns 20 to 22
                                            ' would go to custom properties.
                                            For i As Integer = COMPONENTS_TABLE_MIN_COLUMNS To ColumnsCount
                                                If i >= COMPONENTS_TABLE_MAX_COLUMNS Then 'CustomComponentProps are processed separately, here we only process inbuilt component properties.
                                                    Exit For
                                                End If
                                                ComponentsPropertiesValues.Add(strField(i)) 'Create array of values. Columns 15-19
                                            Next i

                                            'Loops prevention (protection from out of array range)
                                            If (PropertiesList.Count >= ComponentsPropertiesValues.Count) Then
                                                ' The lookup is repeated so that CurrentID refers to
                                                ' the component for this row. Blank values are
                                                ' skipped and nothing is written for them.
                                                If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") Then
                                                    For k As Integer = 0 To ComponentsPropertiesValues.Count - 1
                                                        If (ComponentsPropertiesValues(k).ToString.Trim().Length > 0) Then
                                                            objDatabase.AddComponentPropertyValueAsText(False, CurrentID, PropertiesList(k).Key, ComponentsPropertiesValues(k).ToString)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If

                                        'Import component custom properties if exists
                                        Dim CustomComponentsPropertiesValues As ArrayList = New ArrayList
                                        CustomPropertiesList = objDatabase.GetAllCustomProperties
                                        ' Every column from MAX to the end is a custom property
                                        ' value, matched by position to GetAllCustomProperties. As
                                        ' above, a row with more values than custom properties
                                        ' writes none of them.
                                        If ColumnsCount >= COMPONENTS_TABLE_MAX_COLUMNS Then
                                            For i As Integer = COMPONENTS_TABLE_MAX_COLUMNS To ColumnsCount
                                                CustomComponentsPropertiesValues.Add(strField(i))
                                            Next i

                                            'Loops prevention (protection from out of array range)
                                            If (CustomPropertiesList.Count >= CustomComponentsPropertiesValues.Count) Then
                                                If objDatabase.FindComponent(strField(0), strField(1), strField(5), strField(9), CurrentID, ver, "") Then
                                                    For k As Integer = 0 To CustomComponentsPropertiesValues.Count - 1
                                                        If (CustomComponentsPropertiesValues(k).ToString.Trim().Length > 0) Then
                                                            objDatabase.AddCustomPropertyValueAsText(False, CurrentID, CustomPropertiesList(k).Key, CustomComponentsPropertiesValues(k).ToString)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If

                                    Else
                                        ExistingParts += 1
                                    End If
                                Case Else
                                    ' For an unknown layout, the user is asked whether to
                                    ' continue. Answering No leaves the function at once: the
                                    ' Using block still closes the file, Finally resets the label
                                    ' and cursor, no summary is shown, and the result is the
                                    ' default False.
                                    If MessageBoxEx.Show(langStr(350, strRecord), AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Function
                            End Select
                            ' Counts every line processed, including unknown ones the user chose
                            ' to skip.
                            ImportLines += 1
                        Loop

                        objFileStream.Close()
                    End Using

                    ' With swXDotWorks on, importing nothing is reported with its own message and
                    ' returns False instead of showing the usual summary.
                    If ((clsOptions.Instance.IsSwXDotWorks) And (ImportedParts <= 0)) Then
                        Dim message As String = langStr(2702, System.Environment.NewLine)  'Importing component without SwDocID
                        MessageBoxEx.Show(message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    Else
                        ' The summary arguments are lines read, components added and components
                        ' already present, in that order.
                        MessageBoxEx.Show(langStr(351, ImportLines.ToString, ImportedParts.ToString, ExistingParts.ToString), AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return True
                    End If
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any exception, such as a file that cannot be read, ends the import with the full
            ' exception text and returns False.
            MessageBoxEx.Show(langStr(352, AppName, ex.ToString), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Finally
            ' Runs on every exit path, including the early Exit Function, so the wait cursor set
            ' above is always reset.
            lblFeedback.Text = ""
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Shows the setup wizard modally. Any result other than Cancel counts as success, and only
    ''' exceptions raised while showing the wizard reach the message box.
    ''' </summary>
    Private Function ImportFromFolderWithWizard() As Boolean
        Dim wizardForm As New cwSetupWizardGui.compWizForm
        Try
            If wizardForm.ShowDialog = DialogResult.Cancel Then Return False
            Return True
        Catch ex As Exception
            MessageBoxEx.Show((langStr(1037, AppName) + " " + ex.Message), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Import drawings from CAD files and import model properties.
    ''' </summary>
    ''' <returns>TRUE if the import was successful.</returns>
    ''' <remarks>It opens File Import dialog</remarks>
    Private Function ImportFromFolder() As Boolean
        ' objImportPartForm is a form-level instance shown modally. The result is True whenever
        ' ShowDialog returns, whatever the user chose in it.
        Try
            Cursor = Cursors.WaitCursor
            objImportPartForm.ShowDialog()
            Return True
        Catch ex As Exception
            MessageBoxEx.Show((langStr(1037, AppName) + " " + ex.Message), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Allows user to merge parts from another database into the library
    ''' </summary>
    ''' <returns>TRUE if the import was successful.</returns>

    Private Function ImportFromDatabase() As Boolean
        Dim objDatabaseFile As OpenFileDialog
        Dim strFileName As String
        Dim itmImportedParts As Integer
        Dim itmExistingParts As Integer
        Dim itmImportLines As Integer
        Dim StrMsg As String

        objDatabaseFile = New OpenFileDialog
        objDatabaseFile.Title = langStr(353)
        ' Both .db and .mdb files are offered under a single filter entry.
        objDatabaseFile.Filter = AppName & " " & langStr(333) & " (*.db,*.mdb)|*.mdb;*.db"
        objDatabaseFile.InitialDirectory = clsOptions.Instance.LastCustomFolder

        Try
            'Display Open File selection
            If objDatabaseFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The feedback label is set before the work starts and is cleared in Finally on
                ' every path.
                lblFeedback.Text = langStr(354)
                Cursor = Cursors.WaitCursor

                strFileName = objDatabaseFile.FileName
                'add the path of the selected library file to options
                clsOptions.Instance.LastCustomFolder = objDatabase.PathOnly(strFileName)

                ' An empty name, or a cancelled dialog, reaches the end of the Try without a
                ' Return, so the function gives its default of False with no message.
                If strFileName <> "" Then
                    ' With swXDotWorks on, the source database must pass IsTableExists before any
                    ' merge. Otherwise nothing is imported and the dedicated message is shown.
                    If (clsOptions.Instance.IsSwXDotWorks) Then
                        If Not (objDatabase.IsTableExists(strFileName)) Then
                            Dim message As String = langStr(2702, System.Environment.NewLine)  'Importing component without SwDocID
                            MessageBoxEx.Show(message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False 'Check whether a source database contains swDocID field.
                        End If
                    End If

                    ' ImportDBItems receives the three counters in the order existing, lines,
                    ' imported. The message below passes them on as lines, imported, existing,
                    ' matching ImportFromFile's summary.
                    If objDatabase.ImportDBItems(strFileName, itmExistingParts, itmImportLines, itmImportedParts) Then
                        StrMsg = langStr(351, itmImportLines.ToString, itmImportedParts.ToString, itmExistingParts.ToString)
                        MessageBoxEx.Show(StrMsg, AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return True
                    Else
                        ' A False result from the merge uses the same message key as an import
                        ' failure, with the file name in place of exception text.
                        MessageBoxEx.Show(langStr(352, AppName, strFileName), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                End If
            End If

        Catch ex As Exception
            ' Exceptions use a different message key from the failed-merge branch above.
            MessageBoxEx.Show(langStr(356, AppName, ex.ToString), AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Finally
            lblFeedback.Text = ""
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Saves component library as a text file.
    ''' </summary>
    Private Sub SaveDatabaseToTextfile()
        Dim dbComponents() As clsComponent
        Dim OutputString As String
        Dim objExportFile As SaveFileDialog
        Dim objFileStream As System.IO.StreamWriter = Nothing
        Dim strFilename As String
        Dim FieldSeparator As String
        Dim wasCompleted As Boolean
        Dim PropertiesList As List(Of KeyValuePair(Of Integer, String)) = Nothing
        Dim CustomPropertiesList As List(Of KeyValuePair(Of Integer, String)) = Nothing

        objExportFile = New SaveFileDialog
        ' Both property lists are read once, before the dialog, and define the trailing columns of
        ' every row in list order. No header row is written, so column order alone ties each value
        ' to its property.
        PropertiesList = objDatabase.GetAllProperties
        CustomPropertiesList = objDatabase.GetAllCustomProperties
        Try

            dbComponents = objDatabase.GetAllComponents(wasCompleted)
            ' Export goes on only when wasCompleted comes back True. Otherwise the method returns
            ' with no dialog or message.
            If wasCompleted = False Then Exit Sub

            objExportFile.Title = langStr(346)
            objExportFile.Filter = langStr(1088) & " (*.csv)|*.csv|" & langStr(1089) & " (*.csv)|*.csv|" & langStr(1090) & " (*.txt) |*.txt"

            objExportFile.InitialDirectory = clsOptions.Instance.LastCustomFolder
            'Display Save File selection
            If objExportFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            strFilename = objExportFile.FileName
            clsOptions.Instance.LastCustomFolder = objDatabase.PathOnly(strFilename)

            ' The first entry uses a comma, the second a tab, and the .txt entry the configured
            ' delimiter.
            Select Case objExportFile.FilterIndex
                Case 1
                    FieldSeparator = ","
                Case 2
                    FieldSeparator = vbTab
                Case Else
                    FieldSeparator = clsOptions.Instance.FieldDelimiter
            End Select
            Cursor = Cursors.WaitCursor
            ' FileInfo.CreateText creates the file, or overwrites an existing one, and writes
            ' UTF-8.
            Dim myFi As New System.IO.FileInfo(strFilename)

            objFileStream = myFi.CreateText()

            For i As Integer = 0 To dbComponents.Length - 1
                ' Column order of every row: name, part number, short path, file name,
                ' configuration, height divided by 1000, orientation, reference-designator prefix,
                ' type and CAD system as byte numbers, X, Y, rotation, Z, and device class. For
                ' example, a height of 2500 is written as 2.5, formatted with the current culture.
                ' Values are not quoted, so a separator inside any value shifts the columns for a
                ' later import.
                OutputString = dbComponents(i).Name & FieldSeparator & dbComponents(i).PartNumber & FieldSeparator & dbComponents(i).ShortPath & FieldSeparator & dbComponents(i).FileName & FieldSeparator & dbComponents(i).CADConfig & FieldSeparator & (dbComponents(i).Height / 1000).ToString & FieldSeparator & dbComponents(i).Orientation.ToString & FieldSeparator & _
                               dbComponents(i).RefDesPrefix & FieldSeparator & CByte(dbComponents(i).Type) & FieldSeparator & CByte(dbComponents(i).CADSystem) & FieldSeparator & dbComponents(i).Shape.Xpos.ToString & FieldSeparator & dbComponents(i).Shape.Ypos.ToString & FieldSeparator & _
                               dbComponents(i).Shape.Rotation.ToString & FieldSeparator & dbComponents(i).Shape.Zpos.ToString & FieldSeparator & dbComponents(i).DeviceClass

                'Export swDocID only if swXDotWorksID extension exists
                If (clsOptions.Instance.IsSwXDotWorks) Then
                    ' swDocID is appended right after device class as the sixteenth column, and
                    ' only when the option is on. Files written with and without this option
                    ' therefore have their property values in different columns.
                    OutputString = OutputString & FieldSeparator & dbComponents(i).swDocID
                End If

                'Export Custom component properties (built-in component properties)
                If (PropertiesList.Count <> 0) Then
                    ' Makes one database query per component and property. The ID goes through
                    ' Integer.Parse, so a value that does not parse raises an exception that ends
                    ' the export through the Catch.
                    For j As Integer = 0 To PropertiesList.Count - 1
                        'Gets PropertyValue
                        Dim strPropertyValue As String = objDatabase.GetComponentPropertiesValue(Integer.Parse(dbComponents(i).ID), PropertiesList(j).Key)
                        OutputString = OutputString & FieldSeparator & strPropertyValue 'Export component PropertiesValues
                    Next
                End If

                'Export Custom component properties (user defined properties)
                If (CustomPropertiesList.Count <> 0) Then
                    For k As Integer = 0 To CustomPropertiesList.Count - 1
                        ' Custom values come from GetUpdatedValueForSubitem, keyed by the
                        ' property's Value text and the component ID rather than by the Key used
                        ' for built-in properties.
                        OutputString = OutputString & FieldSeparator & GetUpdatedValueForSubitem(CustomPropertiesList(k).Value, dbComponents(i).ID) 'Export component CustomPropertiesValues
                    Next
                End If

                ' Writes one line per component. Every row has the same number of columns, because
                ' both property lists were read once before the loop.
                objFileStream.WriteLine(OutputString)
            Next

            ' Closing here flushes the written data before the success message is shown.
            objFileStream.Close()
            MessageBoxEx.Show(langStr(1234, strFilename), AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Any failure, including one during writing, reports the exception text, and a partly
            ' written file is left on disk.
            MessageBoxEx.Show(langStr(1235) & ": " & ex.ToString, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Closes the file also when the export stops part way.
            If objFileStream IsNot Nothing Then objFileStream.Close()
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Saves database as a .db file.
    ''' </summary>
    ''' <remarks>It exports a file in .db format</remarks>

    Private Sub SaveDatabase()
        Dim objExportFile As SaveFileDialog
        Dim strFileName As String

        objExportFile = New SaveFileDialog

        Try
            objExportFile.Title = langStr(346)
            objExportFile.Filter = AppName & " " & langStr(333) & " (*.db)|*.db"
            ' Suggests the same file name as the library database, "ecadlib.db".
            objExportFile.FileName = "ecadlib.db"
            objExportFile.InitialDirectory = clsOptions.Instance.LastCustomFolder
            'Display Save File selection
            If objExportFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            strFileName = objExportFile.FileName

            ' Copies the library file as it is. The source path is DatabasePath joined by plain
            ' concatenation, so DatabasePath must end with a separator. File.Copy without the
            ' overwrite flag throws if the target already exists, so choosing an existing file
            ' ends in the failure message.
            System.IO.File.Copy(clsLocalOptions.Instance.DatabasePath & "ecadlib.db", strFileName)
            MessageBoxEx.Show(langStr(1234, strFileName), AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBoxEx.Show(langStr(1235) & ": " & ex.ToString, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a component in the list when found in database.
    ''' </summary>
    ''' <param name="MatchID">Match ID.</param>
    Private Sub objFind_MatchFound(MatchID As Integer) Handles objFind.MatchFound

        ' Clears any existing selection first so that only the match ends up selected. MatchID is
        ' used directly as an index into ComponentList.Items, so it must be a valid position in
        ' that list.
        ComponentList.SelectedItems.Clear()
        ' Scrolls the match into view before selecting it.
        ComponentList.Items(MatchID).EnsureVisible()
        ComponentList.Items(MatchID).Selected = True

        ' Refreshes the details after the selection has been set.
        ShowDetails()
    End Sub


    ''' <summary>
    ''' Raises LibraryInfoChanged whenever the main form closes, whatever the close reason, so
    ''' subscribers are notified on every close.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent LibraryInfoChanged()
    End Sub

End Class
