Imports cwDatabase
Imports cwLanguage
Imports cwPropertiesCtl
Imports cwUDTDEF

''' <summary>
''' The property panel: a component shown and read back, custom values written back, and the
''' standard column names.
''' </summary>
Public Class PanelTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts with the settings file and
    ''' database folder in place.
    ''' </summary>
    Public Sub New()
        TestEnv.Folder()
    End Sub

    <Fact>
    Public Sub ShownComponentComesBackUnchanged()
        ' Every field gets a non-default value, so the round trip fails if the panel drops or
        ' alters any one of them.
        Dim c As New clsComponent With {.ID = "42", .Version = 3, .Name = "R1", .PartNumber = "PN-1", .DeviceClass = "Res",
            .Height = 1500, .Type = cwComponentType.ctMECH_COMP, .ShortPath = Path.Combine(Path.GetTempPath(), "models") & Path.DirectorySeparatorChar,
            .FileName = "r1.prt", .CADConfig = "Default", .RefDesPrefix = "R", .Orientation = 90, .CADSystem = 2, .swDocID = "D7"}
        ' Shape is an object of its own, so the loop below skips it, and its fields are compared
        ' one by one afterwards.
        c.Shape = New clsLocation With {.Xpos = 1.25, .Ypos = -2, .Zpos = 0.5, .Rotation = 45}
        Dim ctl As New ctlComponent
        ctl.ShowComponent(c)
        ctl.EnableEditing(True)
        Dim back As clsComponent = ctl.GetComponent()
        ' GetFields without flags returns only public fields, so only those are compared.
        For Each field As Reflection.FieldInfo In GetType(clsComponent).GetFields()
            If field.Name <> "Shape" Then Assert.Equal(field.GetValue(c), field.GetValue(back))
        Next
        For Each field As Reflection.FieldInfo In GetType(clsLocation).GetFields()
            Assert.Equal(field.GetValue(c.Shape), field.GetValue(back.Shape))
        Next
        ' After clearing, GetComponent returns a component whose ID is "".
        ctl.ClearControl()
        Assert.Equal("", ctl.GetComponent().ID)
    End Sub

    <Fact>
    Public Sub CommittedCustomValueGoesToItsProperty()
        ' A GUID in the name keeps it unique in the shared database, so AddNewCustomProperty can
        ' return True.
        Dim name As String = "Panel" & Guid.NewGuid().ToString("N")
        Assert.True(clsLibrary.Instance.AddNewCustomProperty(name))
        Dim key As Integer = clsLibrary.Instance.GetAllCustomProperties().Find(Function(kvp) kvp.Value = name).Key
        Dim raised As New List(Of String)
        Dim ctl As New ctlComponent
        ' Each raise is recorded as "value|key|name", so the assertion checks both the arguments
        ' and how often the event is raised.
        AddHandler ctl.SetNewCustomPropertValueInDatabase, Sub(value, propKey, propName) raised.Add(value & "|" & propKey & "|" & propName)
        Using host As New Form
            host.Controls.Add(ctl)
            ' The control must sit on a shown form, because Focus only works on a visible control.
            host.Show()
            ctl.SetCustomPropertyControlsInRightPanel(name, "old")
            ctl.ShowComponent(New clsComponent With {.ID = "7"})
            Dim box As TextBox = CType(ctl.Controls.Find(name, True)(0), TextBox)
            ' The stored value is "old", so typing "new" is a real change.
            ctl.SetValuesInCustomPropControl(name, "old")
            box.Focus()
            box.Text = "new"
            ' Leaving the box commits the change; the second round of focus changes makes no edit,
            ' so exactly one raise is expected.
            ctl.Controls.Find("txtName", True)(0).Focus()
            box.Focus()
            ctl.Controls.Find("txtName", True)(0).Focus()
            Assert.Equal({"new|" & key & "|" & name}, raised)
            ' A new component (nothing shown) has no stored values to change.
            ctl.ClearControl()
            Assert.True(box.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnNamesAreTheOnesTheListFills()
        Dim list As New ArrayList
        Dim ctl As New ctlComponent
        ctl.GetVisiblePropertiesForColumn(list)
        ' The eight standard captions come first, then every property from GetAllProperties in the
        ' order it returns them.
        Dim expected As New List(Of String) From {langStr(1669), langStr(425), langStr(1671), langStr(1672), langStr(812),
            langStr(814) & " (" & langStr(1014) & ")", langStr(461), langStr(815) & " (" & langStr(816) & ")"}
        For Each kvp As KeyValuePair(Of Integer, String) In clsLibrary.Instance.GetAllProperties()
            expected.Add(kvp.Value)
        Next
        Assert.Equal(expected, list.Cast(Of String))
    End Sub

End Class
