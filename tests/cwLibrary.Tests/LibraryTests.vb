Imports cwDatabase
Imports cwOPTDEF
Imports cwUDTDEF

''' <summary>
''' The library database: the text import's find-or-add, the list filters, property values, the
''' merge of another library file and a new library.
''' </summary>
Public Class LibraryTests

    ''' <summary>
    ''' Both test classes take clsLibrary.Instance. The merge and new-library tests switch its
    ''' library with SetupCWLibrary, so they put the original path back in Finally before other
    ''' tests use it.
    ''' </summary>
    Private ReadOnly db As clsLibrary = clsLibrary.Instance
    ''' <summary>
    ''' Format "N" gives 32 hex digits and no hyphens. Appending this to every name keeps each
    ''' test's rows apart from the other rows in the same library, so a WHERE on the name matches
    ''' only this test's components.
    ''' </summary>
    Private ReadOnly u As String = Guid.NewGuid().ToString("N")

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so TestEnv.Folder() runs before every test body.
    ''' </summary>
    Public Sub New()
        TestEnv.Folder()
    End Sub

    ''' <summary>Finds a component as the import does (part number = name & "-PN") and reads its row.</summary>
    Private Function Found(ByVal name As String, ByVal height As String, ByVal cadSystem As String, Optional ByVal swDocID As String = "") As clsComponent
        ' FindComponent fills id and ver by reference. The row is then read back through a WHERE
        ' on ID, and the ID is given as a quoted text literal. Assert.Single fails when zero rows
        ' or more than one row come back.
        Dim id As Integer, ver As Double, completed As Boolean
        Assert.True(db.FindComponent(name, name & "-PN", height, cadSystem, id, ver, swDocID))
        Return Assert.Single(db.GetFilteredComponents("WHERE ID='" & id & "'", completed))
    End Function

    ''' <summary>
    ''' List.Find returns the default KeyValuePair when no value equals name, so an unknown name
    ''' gives key 0 instead of an error.
    ''' </summary>
    Private Function CustomKey(ByVal name As String) As Integer
        Return db.GetAllCustomProperties().Find(Function(p) p.Value = name).Key
    End Function

    <Fact>
    Public Sub ImportArgumentPatternsLandInTheirColumnsAndAreFoundAgain()
        Dim id As Integer, ver As Double
        ' 14 arguments, the two-field layout; an unparsable orientation counts as 0.
        Assert.False(db.FindComponent("A" & u, "A" & u & "-PN", "0", "1", id, ver, ""))
        ' PathOnly and ShortNameOnly split "lib\a.prt" into "lib\" and "a.prt", as the asserts
        ' below expect. Orientation "x" is the unparsable case.
        Assert.True(db.AddComponentAsText(False, "A" & u, "A" & u & "-PN", db.PathOnly("lib\a.prt"), db.ShortNameOnly("lib\a.prt"), "Top", "0", "x", "A", 3, 1, 0, 0, 0))
        ' The find compares height and CAD system as text, so it gets the same strings the add was
        ' given: "0" and "1".
        Dim c As clsComponent = Found("A" & u, "0", "1")
        Assert.Equal({"lib\", "a.prt", "Top", "A"}, {c.ShortPath, c.FileName, c.CADConfig, c.RefDesPrefix})
        Assert.Equal({0.0, 0, 3, 1}, {c.Height, c.Orientation, CInt(c.Type), c.CADSystem})
        ' A bare file name has no folder part, so PathOnly returns the empty string.
        Assert.Equal("", db.PathOnly("a.prt"))

        ' 16 arguments: X, Y, rotation, version, Z.
        Assert.True(db.AddComponentAsText(False, "B" & u, "B" & u & "-PN", "p/", "b.prt", "", (2.5).ToString(), "7", "R", 4, 2, 1.5, -2.5, 90, 0, 3.25))
        ' (2.5).ToString() uses the current culture both here and in the add, so the two height
        ' texts match on any decimal separator.
        c = Found("B" & u, (2.5).ToString(), "2")
        ' Height text 2.5 read back through clsComponent gives 2500. The text 0 above gives 0.0.
        Assert.Equal({2500.0, 7, 4, 2}, {c.Height, c.Orientation, CInt(c.Type), c.CADSystem})
        ' The version argument (0) is not checked. X, Y, rotation and Z come back on Shape
        ' unchanged.
        Assert.Equal({1.5, -2.5, 90, 3.25}, {c.Shape.Xpos, c.Shape.Ypos, c.Shape.Rotation, c.Shape.Zpos})

        ' 17 arguments: the device class.
        Assert.True(db.AddComponentAsText(False, "C" & u, "C" & u & "-PN", "", "", "", "1", "0", "C", 3, 0, 0, 0, 0, 0, 0, "IC"))
        Assert.Equal("IC", Found("C" & u, "1", "0").DeviceClass)

        ' 18 arguments: the swDocID, which a find must then match when it is given.
        Assert.True(db.AddComponentAsText(False, "D" & u, "D" & u & "-PN", "", "", "", "1", "0", "D", 3, 0, 0, 0, 0, 0, 0, "IC", "doc" & u))
        ' The find is given the swDocID this time, so it has to match as well as name, part
        ' number, height and CAD system.
        Assert.Equal("doc" & u, Found("D" & u, "1", "0", "doc" & u).swDocID)
        Assert.False(db.FindComponent("D" & u, "D" & u & "-PN", "1", "0", id, ver, "other"))
    End Sub

    <Fact>
    Public Sub WhereClausesMatchTextLiteralsAgainstNumberColumns()
        Dim completed As Boolean
        ' Both rows have the name O'Ring and differ in part number and height. In the WHERE below,
        ' the apostrophe is doubled to '' to fit the SQL quoting.
        db.AddComponentAsText(False, "O'Ring" & u, "X1", "", "", "", (2.5).ToString(), "7", "O", 3, 0, 0, 0, 0)
        db.AddComponentAsText(False, "O'Ring" & u, "X2", "", "", "", "3", "7", "O", 3, 0, 0, 0, 0)
        ' Height is compared with '2.5', the figure handed to the import, and not with the 2500
        ' that clsComponent reports. Orientation is also given as quoted text.
        Dim rows() As clsComponent = db.GetFilteredComponents("WHERE Name='O''Ring" & u & "' AND Height='2.5' AND Orientation='7'", completed)
        Assert.True(completed)
        Assert.Equal("X1", Assert.Single(rows).PartNumber)

        rows = db.GetFilteredComponents("WHERE Name='O''Ring" & u & "'", completed)
        ' ID is matched against quoted text as well. The result must come back as X1, then X2.
        rows = db.GetCustomPropertyFilteredComponents("WHERE ID In ('" & rows(1).ID & "','" & rows(0).ID & "')", completed)
        Assert.Equal({"X1", "X2"}, {rows(0).PartNumber, rows(1).PartNumber})

        ' A bad column does not throw: the call returns an empty array and sets completed to
        ' False.
        Assert.Empty(db.GetFilteredComponents("WHERE NoSuchColumn='1'", completed))
        Assert.False(completed)
    End Sub

    <Fact>
    Public Sub CustomPropertyValueIsNothingUntilInsertedThenUpdatedAndDeleted()
        Assert.True(db.AddNewCustomProperty("Mass" & u))
        ' The same name in other letter case counts as a duplicate, so the second add reports
        ' False.
        Assert.False(db.AddNewCustomProperty("MASS" & u))
        Dim key As Integer = CustomKey("Mass" & u)
        Dim c As New clsComponent With {.Name = "K" & u}
        ' SaveComponent on a new clsComponent gives it the ID that the calls below use.
        db.SaveComponent(c)
        ' Without a value row, the getter returns Nothing, not an empty string.
        Assert.Null(db.GetCustomComponentPropertiesValue(CInt(c.ID), key))
        db.InsertIntoCustomComponentPropertyValue(CInt(c.ID), key, "1 kg")
        ' The update takes the value first and then ID and key. The insert above takes ID, key,
        ' value.
        db.UpdateCustomComponentPropertyValue("2 kg", CInt(c.ID), key)
        Assert.Equal("2 kg", db.GetCustomComponentPropertiesValue(CInt(c.ID), key))
        ' Only the values for the key go here. The name stays listed until
        ' DeleteCustomPropertyName.
        db.DeleteCustomPropertyValues(key)
        Assert.Null(db.GetCustomComponentPropertiesValue(CInt(c.ID), key))
        db.DeleteCustomPropertyName(key)
        Assert.DoesNotContain(db.GetAllCustomProperties(), Function(p) p.Key = key)
    End Sub

    <Fact>
    Public Sub SaveComponentAddsThenUpdatesAndDeleteTakesBothKindsOfValues()
        Dim completed As Boolean
        ' Height set directly is stored as given (1500 reads back as 1500), unlike the text import
        ' where 2.5 reads back as 2500.
        Dim c As New clsComponent With {.Name = "S" & u, .Height = 1500}
        Assert.True(db.SaveComponent(c))
        c.PartNumber = "P2"
        Assert.True(db.SaveComponent(c))
        ' Assert.Single shows the second save updated the same row instead of adding one, and the
        ' ID comparison confirms it kept its ID.
        Dim row As clsComponent = Assert.Single(db.GetFilteredComponents("WHERE Name='S" & u & "'", completed))
        Assert.Equal({c.ID, "P2"}, {row.ID, row.PartNumber})
        Assert.Equal(1500, row.Height)

        ' A new library has five built-in properties (see the last test), so index 0 always
        ' exists.
        Dim propertyKey As Integer = db.GetAllProperties()(0).Key
        db.AddNewCustomProperty("Colour" & u)
        db.AddComponentPropertyValueAsText(False, CInt(c.ID), propertyKey, "v")
        db.AddNewCustomPropertyValue(CInt(c.ID), CustomKey("Colour" & u), "red")
        ' Deleting the component also removes its built-in and custom values. A missing built-in
        ' value reads as "" and a missing custom one as Nothing.
        Assert.True(db.DeleteComponent(CInt(c.ID)))
        Assert.Empty(db.GetFilteredComponents("WHERE Name='S" & u & "'", completed))
        Assert.Equal("", db.GetComponentPropertiesValue(CInt(c.ID), propertyKey))
        Assert.Null(db.GetCustomComponentPropertiesValue(CInt(c.ID), CustomKey("Colour" & u)))
    End Sub

    <Fact>
    Public Sub MergeAddsMissingComponentsWithTheirValuesOnce()
        Dim original As String = clsLocalOptions.Instance.DatabasePath
        ' The other library lives in a subfolder. ecadlib.db is the file name the library uses
        ' inside its folder.
        Dim other As String = Directory.CreateDirectory(Path.Combine(TestEnv.Folder(), "other" & u)).FullName
        Dim otherFile As String = Path.Combine(other, "ecadlib.db")
        Dim read, existing, imported, id As Integer, ver As Double
        ' M1 goes into the current library first, so the merge will find it already present.
        db.AddComponentAsText(False, "M1" & u, "M1" & u & "-PN", "", "", "", "1", "0", "M", 3, 0, 0, 0, 0)
        Try
            ' From here until the switch back, every add goes to the other library: M1 again, and
            ' M2 with one value of each kind.
            db.SetupCWLibrary(other, True)
            db.AddComponentAsText(False, "M1" & u, "M1" & u & "-PN", "", "", "", "1", "0", "M", 3, 0, 0, 0, 0)
            db.AddComponentAsText(False, "M2" & u, "M2" & u & "-PN", "", "", "", "1", "0", "M", 3, 0, 0, 0, 0)
            db.FindComponent("M2" & u, "M2" & u & "-PN", "1", "0", id, ver, "")
            db.AddComponentPropertyValueAsText(False, id, db.GetAllProperties()(1).Key, "Acme")
            db.AddNewCustomProperty("Finish" & u)
            db.AddNewCustomPropertyValue(id, CustomKey("Finish" & u), "gold")
            db.SetupCWLibrary(original, True)

            Assert.True(db.IsTableExists(otherFile))
            Assert.True(db.ImportDBItems(otherFile, existing, read, imported))
            ' Read 2 (M1 and M2), existing 1 (M1), imported 1 (M2).
            Assert.Equal({2, 1, 1}, {read, existing, imported})
            Dim c As clsComponent = Found("M2" & u, "1", "0")
            Assert.Equal("Acme", db.GetComponentPropertiesValue(CInt(c.ID), db.GetAllProperties()(1).Key))
            ' Finish was created only in the other library, so the current library can find its
            ' key only because the merge brought the property name across too.
            Assert.Equal("gold", db.GetCustomComponentPropertiesValue(CInt(c.ID), CustomKey("Finish" & u)))
            Assert.True(db.ImportDBItems(otherFile, existing, read, imported))
            ' The second run finds both components present and imports none, so a repeated merge
            ' adds no duplicates.
            Assert.Equal({2, 2, 0}, {read, existing, imported})

            Dim notLibrary As String = Path.Combine(other, "notes.db")
            File.WriteAllText(notLibrary, "not a database")
            ' A plain text file is not a library: both the table check and the import return False
            ' without throwing.
            Assert.False(db.IsTableExists(notLibrary))
            Assert.False(db.ImportDBItems(notLibrary, existing, read, imported))
        Finally
            db.SetupCWLibrary(original, True)
        End Try
    End Sub

    <Fact>
    Public Sub NewLibraryIsEmptyWithBuiltInPropertiesAndAFailingOneReportsFalse()
        Dim original As String = clsLocalOptions.Instance.DatabasePath
        Dim fresh As String = Path.Combine(TestEnv.Folder(), "new" & u)
        Dim completed As Boolean
        Try
            ' DBLocationChanged is set first so the assert below shows SetupCWLibrary clears it.
            db.DBLocationChanged = True
            db.SetupCWLibrary(fresh, True)
            Assert.False(db.DBLocationChanged)
            ' The path is stored with a trailing separator, so callers can append a file name
            ' directly.
            Assert.Equal(fresh & Path.DirectorySeparatorChar, clsLocalOptions.Instance.DatabasePath)
            Assert.Empty(db.GetAllComponents(completed))
            Assert.True(completed)
            Assert.Equal(5, db.GetAllProperties().Count)
            Assert.Empty(db.GetAllCustomProperties())

            File.WriteAllText(Path.Combine(fresh, "file"), "")
            ' "file" is a regular file, so the folder below it cannot exist. Setup does not throw,
            ' but later calls fail: the add returns False and the listing reports completed False.
            db.SetupCWLibrary(Path.Combine(fresh, "file", "folder"), False)
            Assert.False(db.AddComponentAsText(False, "F" & u, "F", "", "", "", "1", "0", "F", 3, 0, 0, 0, 0))
            Assert.Empty(db.GetAllComponents(completed))
            Assert.False(completed)
        Finally
            db.SetupCWLibrary(original, True)
        End Try
    End Sub

End Class
