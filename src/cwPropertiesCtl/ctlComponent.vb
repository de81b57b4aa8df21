Imports cwDatabase
Imports cwLanguage
Imports cwOPTDEF
Imports cwUDTDEF

Namespace Global.cwPropertiesCtl

    ''' <summary>
    ''' The right half of the library window: the shown component's fields above, one row per
    ''' custom property below. The fields are read-only until EnableEditing(True); the custom value
    ''' boxes are editable whenever a stored component (one with an ID) is shown.
    ''' </summary>
    Public Class ctlComponent

        Public Enum PropDisplayStyle
            pdsCompact
        End Enum

        Public Event EditPropertiesButton()
        Public Event AddNewCustomPropertyButton()
        Public Event DeleteCustomPropertyButton()
        Public Event OKButton()
        Public Event CancelButton()
        Public Event SetCustomPropertiesValuesInRightPanel()
        Public Event GetComponentFileNameAndDocID(ByVal fileIn As String, ByRef docName As String, ByRef docID As String)
        Public Event SetNewCustomPropertValueInDatabase(ByVal value As String, ByVal propKey As Integer, ByVal propName As String)

        Private m_Style As PropDisplayStyle
        ''' <summary>The shown component; its fields the panel does not show go back unchanged.</summary>
        Private m_Component As New clsComponent
        ''' <summary>Millimetres per display unit.</summary>
        Private m_Scale As Double = 1.0
        ''' <summary>The custom rows in order; each box is named after its property and holds its
        ''' last shown or committed value in Tag.</summary>
        Private m_Labels As New List(Of Label)
        Private m_Boxes As New List(Of TextBox)

        Public Sub New()
            InitializeComponent()
            Dim unit As String = langStr(1014)
            Select Case clsOptions.Instance.DisplayUnits
                Case clsOptions.cwUNITS.thou
                    unit = langStr(1015)
                    m_Scale = 0.0254
                Case clsOptions.cwUNITS.inch
                    unit = "INCH"
                    m_Scale = 25.4
            End Select
            lblName.Text = langStr(383)
            lblPartNumber.Text = langStr(382)
            lblDeviceClass.Text = langStr(2125)
            lblHeight.Text = langStr(337) & " (" & unit & ")"
            lblType.Text = langStr(1669)
            lblModelPath.Text = langStr(1671)
            lblConfig.Text = langStr(1672)
            lblRefDes.Text = langStr(812)
            lblOrientation.Text = langStr(815)
            lblPosition.Text = langStr(3107)
            lblRotation.Text = langStr(461)
            lblCADSystem.Text = langStr(3100)
            lblDocID.Text = langStr(3101)
            btnEdit.Text = langStr(3102)
            btnAddProperty.Text = langStr(3103)
            btnDeleteProperty.Text = langStr(3104)
            btnOK.Text = langStr(3105)
            btnCancel.Text = langStr(3106)
            cboType.Items.AddRange(New Object() {langStr(431), langStr(430)})
            EnableEditing(False)
        End Sub

        Private Sub ctlComponent_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ResetVerticalSplitContainerHeight()
        End Sub

        ''' <summary>
        ''' Compact is the only layout.
        ''' </summary>
        Public Sub SetDisplayMode(ByVal style As PropDisplayStyle)
            m_Style = style
        End Sub

        ''' <summary>
        ''' Empties the fields and the custom values (the rows stay) and makes all read-only; a
        ''' component read back now is a new one.
        ''' </summary>
        Public Sub ClearControl()
            m_Component = New clsComponent
            For Each box As TextBox In FieldBoxes()
                box.Text = ""
            Next
            cboType.SelectedIndex = -1
            For Each box As TextBox In m_Boxes
                SetValue(box, "")
            Next
            EnableEditing(False)
        End Sub

        ''' <summary>
        ''' Shows a component, then asks the owner for its custom values.
        ''' </summary>
        Public Sub ShowComponent(ByVal component As clsComponent)
            m_Component = component
            txtName.Text = component.Name
            txtPartNumber.Text = component.PartNumber
            txtDeviceClass.Text = component.DeviceClass
            txtHeight.Text = (component.Height / 1000 / m_Scale).ToString
            cboType.SelectedIndex = If(component.Type = cwComponentType.ctMECH_COMP, 1, 0)
            txtModelPath.Text = component.CADPath
            txtConfig.Text = component.CADConfig
            txtRefDes.Text = component.RefDesPrefix
            txtOrientation.Text = component.Orientation.ToString
            txtX.Text = component.Shape.Xpos.ToString
            txtY.Text = component.Shape.Ypos.ToString
            txtZ.Text = component.Shape.Zpos.ToString
            txtRotation.Text = component.Shape.Rotation.ToString
            txtCADSystem.Text = component.CADSystem.ToString
            txtDocID.Text = component.swDocID
            For Each box As TextBox In m_Boxes
                SetValue(box, "")
                box.ReadOnly = component.ID = ""
            Next
            RaiseEvent SetCustomPropertiesValuesInRightPanel()
        End Sub

        ''' <summary>
        ''' Makes the fields and the OK and Cancel buttons editable, or all read-only.
        ''' </summary>
        Public Sub EnableEditing(ByVal enable As Boolean)
            For Each box As TextBox In FieldBoxes()
                box.ReadOnly = Not enable
            Next
            cboType.Enabled = enable
            btnBrowse.Enabled = enable
            btnOK.Enabled = enable
            btnCancel.Enabled = enable
            For Each box As TextBox In m_Boxes
                box.ReadOnly = m_Component.ID = ""
            Next
        End Sub

        Public Sub EnableEditPropertyButton(ByVal enable As Boolean)
            btnEdit.Enabled = enable
        End Sub

        Public Sub EnableAddNewCustomPropertyButton(ByVal enable As Boolean)
            btnAddProperty.Enabled = enable
        End Sub

        Public Sub EnableDeleteCustomPropertyButton(ByVal enable As Boolean)
            btnDeleteProperty.Enabled = enable
        End Sub

        ''' <summary>
        ''' A new component as the fields now say, with the shown component's ID and Version.
        ''' </summary>
        Public Function GetComponent() As clsComponent
            Dim component As New clsComponent
            component.ID = m_Component.ID
            component.Version = m_Component.Version
            component.Name = txtName.Text
            component.PartNumber = txtPartNumber.Text
            component.DeviceClass = txtDeviceClass.Text
            component.Height = Math.Round(ToNumber(txtHeight.Text) * m_Scale * 1000, 6)
            component.Type = If(cboType.SelectedIndex = 1, cwComponentType.ctMECH_COMP, cwComponentType.ctELEC_COMP)
            component.ShortPath = clsLibrary.Instance.PathOnly(txtModelPath.Text)
            component.FileName = clsLibrary.Instance.ShortNameOnly(txtModelPath.Text)
            component.CADConfig = txtConfig.Text
            component.RefDesPrefix = txtRefDes.Text
            component.Orientation = CInt(ToNumber(txtOrientation.Text))
            component.Shape.Xpos = ToNumber(txtX.Text)
            component.Shape.Ypos = ToNumber(txtY.Text)
            component.Shape.Zpos = ToNumber(txtZ.Text)
            component.Shape.Rotation = ToNumber(txtRotation.Text)
            component.CADSystem = CInt(ToNumber(txtCADSystem.Text))
            component.swDocID = txtDocID.Text
            Return component
        End Function

        ''' <summary>
        ''' Adds a row for a custom property, or sets its value when the row exists.
        ''' </summary>
        Public Sub SetCustomPropertyControlsInRightPanel(ByVal name As String, ByVal value As String)
            If FindBox(name) Is Nothing Then
                Dim label As New Label With {.Text = name, .AutoSize = True, .Anchor = AnchorStyles.Left}
                Dim box As New TextBox With {.Name = name, .Anchor = AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = m_Component.ID = ""}
                AddHandler box.Validated, AddressOf CustomBox_Commit
                AddHandler box.KeyDown, AddressOf CustomBox_Commit
                m_Labels.Add(label)
                m_Boxes.Add(box)
                tblCustom.Controls.Add(label, 0, m_Boxes.Count - 1)
                tblCustom.Controls.Add(box, 1, m_Boxes.Count - 1)
            End If
            SetValue(FindBox(name), value)
        End Sub

        Public Sub DeleteCustomPropertyControlFromRightPanel(ByVal name As String)
            Dim box As TextBox = FindBox(name)
            If box Is Nothing Then Exit Sub
            Dim index As Integer = m_Boxes.IndexOf(box)
            m_Labels(index).Dispose()
            box.Dispose()
            m_Labels.RemoveAt(index)
            m_Boxes.RemoveAt(index)
            LayoutCustomRows()
        End Sub

        Public Sub SetValuesInCustomPropControl(ByVal name As String, ByVal value As String)
            Dim box As TextBox = FindBox(name)
            If box IsNot Nothing Then SetValue(box, value)
        End Sub

        ''' <summary>
        ''' Lays the custom rows out again and gives the standard fields the height they need
        ''' (as far as the panel allows); the custom rows scroll below them.
        ''' </summary>
        Public Sub ResetVerticalSplitContainerHeight()
            LayoutCustomRows()
            With VerticalSplitContainer
                .SplitterDistance = Math.Max(.Panel1MinSize, Math.Min(tblFields.PreferredSize.Height, .Height - .Panel2MinSize - .SplitterWidth))
            End With
        End Sub

        ''' <summary>
        ''' The custom property values as shown, by property name.
        ''' </summary>
        Public Function GetCustomPropertyValues() As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            For Each box As TextBox In m_Boxes
                values(box.Name) = box.Text
            Next
            Return values
        End Function

        ''' <summary>
        ''' Adds the column names of the standard properties, as frmMain's column values know them,
        ''' then the library's built-in property names.
        ''' </summary>
        Public Sub GetVisiblePropertiesForColumn(ByVal list As ArrayList)
            list.Add(langStr(1669))
            list.Add(langStr(425))
            list.Add(langStr(1671))
            list.Add(langStr(1672))
            list.Add(langStr(812))
            list.Add(langStr(814) & " (" & langStr(If(clsOptions.Instance.DisplayUnits = clsOptions.cwUNITS.thou, 1015, 1014)) & ")")
            list.Add(langStr(461))
            list.Add(langStr(815) & " (" & langStr(816) & ")")
            For Each kvp As KeyValuePair(Of Integer, String) In clsLibrary.Instance.GetAllProperties()
                list.Add(kvp.Value)
            Next
        End Sub

        Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
            RaiseEvent EditPropertiesButton()
        End Sub

        Private Sub btnAddProperty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddProperty.Click
            RaiseEvent AddNewCustomPropertyButton()
        End Sub

        Private Sub btnDeleteProperty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteProperty.Click
            RaiseEvent DeleteCustomPropertyButton()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            RaiseEvent OKButton()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            RaiseEvent CancelButton()
        End Sub

        ''' <summary>
        ''' Puts a chosen model file in the model path; the CAD system's document ID replaces the
        ''' shown one and its document name fills an empty Name.
        ''' </summary>
        Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
            Dim ext As String = clsOptions.Instance.CADPartExt
            Dim docName As String = "", docID As String = ""
            Using dialog As New OpenFileDialog With {.Filter = langStr(3108) & " (*" & ext & ")|*" & ext}
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                txtModelPath.Text = dialog.FileName
                RaiseEvent GetComponentFileNameAndDocID(dialog.FileName, docName, docID)
            End Using
            txtDocID.Text = docID
            If txtName.Text = "" Then txtName.Text = docName
        End Sub

        ''' <summary>
        ''' A custom value box's changed value is committed when the box is left or Enter is
        ''' pressed in it: the owner writes it under the property's key.
        ''' </summary>
        Private Sub CustomBox_Commit(ByVal sender As Object, ByVal e As EventArgs)
            Dim box As TextBox = CType(sender, TextBox)
            If TypeOf e Is KeyEventArgs AndAlso CType(e, KeyEventArgs).KeyCode <> Keys.Enter Then Exit Sub
            If box.ReadOnly OrElse box.Text = CStr(box.Tag) Then Exit Sub
            box.Tag = box.Text
            For Each kvp As KeyValuePair(Of Integer, String) In clsLibrary.Instance.GetAllCustomProperties()
                If kvp.Value = box.Name Then
                    RaiseEvent SetNewCustomPropertValueInDatabase(box.Text, kvp.Key, box.Name)
                    Exit For
                End If
            Next
        End Sub

        Private Sub LayoutCustomRows()
            tblCustom.SuspendLayout()
            tblCustom.Controls.Clear()
            For i As Integer = 0 To m_Boxes.Count - 1
                tblCustom.Controls.Add(m_Labels(i), 0, i)
                tblCustom.Controls.Add(m_Boxes(i), 1, i)
            Next
            tblCustom.RowCount = m_Boxes.Count
            tblCustom.ResumeLayout()
        End Sub

        Private Function FindBox(ByVal name As String) As TextBox
            Return m_Boxes.Find(Function(box) box.Name = name)
        End Function

        Private Sub SetValue(ByVal box As TextBox, ByVal value As String)
            box.Text = If(value, "")
            box.Tag = box.Text
        End Sub

        Private Function FieldBoxes() As TextBox()
            Return New TextBox() {txtName, txtPartNumber, txtDeviceClass, txtHeight, txtModelPath, txtConfig, txtRefDes, txtOrientation, txtX, txtY, txtZ, txtRotation, txtCADSystem, txtDocID}
        End Function

        ''' <summary>
        ''' A number in the current culture; 0 when the text is not one.
        ''' </summary>
        Private Function ToNumber(ByVal text As String) As Double
            Dim value As Double
            Double.TryParse(text, value)
            Return value
        End Function

    End Class

End Namespace
