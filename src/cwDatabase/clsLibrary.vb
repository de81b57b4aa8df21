Imports System.IO
Imports Mono.Data.Sqlite
Imports cwOPTDEF
Imports cwUDTDEF

Namespace Global.cwDatabase

    ''' <summary>
    ''' The component library: the SQLite file ecadlib.db in clsLocalOptions.DatabasePath, made with
    ''' its tables on first use. Every call opens its own connection. Heights are stored in
    ''' millimetres; a clsComponent holds thousandths of them.
    ''' </summary>
    Public Class clsLibrary

        ''' <summary>
        ''' The statements are run in one Execute from Open. IF NOT EXISTS makes rerunning them on
        ''' an existing library change nothing. The composite primary keys allow one value per
        ''' component and property, which the INSERT OR REPLACE statements rely on. The UNIQUE
        ''' NOCASE name makes duplicate custom names fail in any letter case.
        ''' </summary>
        Private Const SCHEMA As String =
            "CREATE TABLE IF NOT EXISTS Components (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, PartNumber TEXT, ShortPath TEXT, FileName TEXT, CADConfig TEXT, Height REAL, Orientation INTEGER, RefDesSeed TEXT, Type INTEGER, CADSystem INTEGER, Xpos REAL, Ypos REAL, Zpos REAL, Rotation REAL, Version REAL, DeviceClass TEXT, swDocID TEXT);" &
            "CREATE TABLE IF NOT EXISTS Properties (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT);" &
            "CREATE TABLE IF NOT EXISTS PropertyValues (ComponentID INTEGER, PropertyID INTEGER, Value TEXT, PRIMARY KEY (ComponentID, PropertyID));" &
            "CREATE TABLE IF NOT EXISTS CustomProperties (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT UNIQUE COLLATE NOCASE);" &
            "CREATE TABLE IF NOT EXISTS CustomPropertyValues (ComponentID INTEGER, PropertyID INTEGER, Value TEXT, PRIMARY KEY (ComponentID, PropertyID))"
        Private Const FIELDS As String = "Name, PartNumber, ShortPath, FileName, CADConfig, Height, Orientation, RefDesSeed, Type, CADSystem, Xpos, Ypos, Zpos, Rotation, Version, DeviceClass, swDocID"

        ' The database file whose tables were last checked.
        Private m_SchemaFile As String

        ''' <summary>
        ''' Callers share this one instance, and with it the record in m_SchemaFile of which file's
        ''' tables were checked.
        ''' </summary>
        Public Shared ReadOnly Property Instance As New clsLibrary

        ''' <summary>
        ''' This class only ever clears it, in SetupCWLibrary.
        ''' </summary>
        Public Property DBLocationChanged As Boolean

        ''' <summary>
        ''' Sets the library up again after a move: a non-empty folder becomes the database folder,
        ''' and with createTables the tables are made when missing.
        ''' </summary>
        Public Sub SetupCWLibrary(ByVal databaseFolder As String, ByVal createTables As Boolean)
            ' An empty folder keeps the current DatabasePath. A given folder goes through
            ' clsLocalOptions.WithSeparator, because Open appends "ecadlib.db" straight onto the
            ' path.
            If databaseFolder <> "" Then
                clsLocalOptions.Instance.DatabasePath = clsLocalOptions.WithSeparator(databaseFolder)
            End If
            ' Clearing the record makes the next Open check the folder and tables again, even when
            ' the path did not change.
            m_SchemaFile = Nothing
            If createTables Then
                ' Opening and closing at once is enough, because Open makes the folder, the tables
                ' and the built-in properties.
                Using conn As SqliteConnection = Open()
                End Using
            End If
            DBLocationChanged = False
        End Sub

        Public Function GetAllComponents(ByRef completed As Boolean) As clsComponent()
            ' An empty clause selects every row.
            Return GetFilteredComponents("", completed)
        End Function

        ''' <summary>
        ''' The components that the given WHERE clause selects, in ID order; on an error an empty
        ''' array with completed False.
        ''' </summary>
        Public Function GetFilteredComponents(ByVal whereClause As String, ByRef completed As Boolean) As clsComponent()
            ' Set before the work so that any failure leaves it False.
            completed = False
            Try
                Using conn As SqliteConnection = Open()
                    ' The clause is pasted into the SQL as it is, so it must be "" or a whole
                    ' WHERE clause. For example "WHERE CADSystem=2" gives "SELECT * FROM
                    ' Components WHERE CADSystem=2 ORDER BY ID". Assigning to the function name
                    ' sets the result that is returned after the Using ends.
                    GetFilteredComponents = ReadComponents(conn, "SELECT * FROM Components " & whereClause & " ORDER BY ID")
                End Using
                completed = True
            Catch ex As Exception
                ' A failure gives an empty array, never Nothing.
                Return New clsComponent() {}
            End Try
        End Function

        ''' <summary>The component with this ID, Nothing when there is none or on an error.</summary>
        Public Function GetComponent(ByVal ID As Integer) As clsComponent
            Try
                Using conn As SqliteConnection = Open()
                    Dim found() As clsComponent = ReadComponents(conn, "SELECT * FROM Components WHERE ID=@p0", ID)
                    Return If(found.Length = 0, Nothing, found(0))
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The clause still runs against Components alone, so any test on custom property values
        ''' has to be written into the clause itself.
        ''' </summary>
        Public Function GetCustomPropertyFilteredComponents(ByVal whereClause As String, ByRef completed As Boolean) As clsComponent()
            Return GetFilteredComponents(whereClause, completed)
        End Function

        ''' <summary>
        ''' Finds a component by name, part number, height (text, mm) and CAD system (text), and by
        ''' swDocID when one is given. The texts are read as AddComponentAsText reads them.
        ''' </summary>
        Public Function FindComponent(ByVal Name As String, ByVal PartNumber As String, ByVal Height As String, ByVal CADSystem As String, ByRef ID As Integer, ByRef Version As Double, ByVal swDocID As String) As Boolean
            Using conn As SqliteConnection = Open()
                Return Find(conn, Name, PartNumber, ToDouble(Height), ToInteger(CADSystem), swDocID, ID, Version)
            End Using
        End Function

        ''' <summary>
        ''' Adds a component; the number texts are parsed in the current culture, unparsable text
        ''' gives 0. The arguments follow the text export's columns.
        ''' </summary>
        Public Function AddComponentAsText(ByVal ShowErrors As Boolean, ByVal Name As String, ByVal PartNumber As String, ByVal ShortPath As String, ByVal FileName As String, ByVal CADConfig As String, ByVal Height As String, ByVal Orientation As String, ByVal RefDesPrefix As String, ByVal Type As Integer, ByVal CADSystem As Integer, ByVal X As Double, ByVal Y As Double, ByVal Rotation As Double, Optional ByVal Version As Double = 0, Optional ByVal Z As Double = 0, Optional ByVal DeviceClass As String = "", Optional ByVal swDocID As String = "") As Boolean
            ' The height text is in millimetres and is stored on the object in thousandths; for
            ' example "2.5" becomes 2500, and Insert divides it back to 2.5 for the database.
            Dim component As New clsComponent With {.Name = Name, .PartNumber = PartNumber, .ShortPath = ShortPath, .FileName = FileName, .CADConfig = CADConfig,
                .Height = ToDouble(Height) * 1000, .Orientation = ToInteger(Orientation), .RefDesPrefix = RefDesPrefix, .Type = CType(Type, cwComponentType),
                .CADSystem = CADSystem, .Version = Version, .DeviceClass = DeviceClass, .swDocID = swDocID}
            component.Shape.Xpos = X
            component.Shape.Ypos = Y
            component.Shape.Zpos = Z
            component.Shape.Rotation = Rotation
            Try
                Using conn As SqliteConnection = Open()
                    ' Only the Components row is written; property values are added by their own
                    ' calls.
                    Insert(conn, component)
                End Using
                Return True
            Catch ex As Exception
                ' Failed returns False, showing the message first when ShowErrors is set.
                Return Failed(ShowErrors, ex)
            End Try
        End Function

        ''' <summary>Saves a component: added when its ID is empty, else written over the stored one.</summary>
        Public Function SaveComponent(ByVal component As clsComponent) As Boolean
            Try
                Using conn As SqliteConnection = Open()
                    ' An ID of "" marks an unsaved component. The new row ID is stored back on the
                    ' object, so the next save updates that row instead of adding another.
                    If component.ID = "" Then
                        component.ID = Insert(conn, component).ToString
                        Return True
                    End If
                    ' The ID is appended as the eighteenth value and binds to @p17 in the WHERE
                    ' clause.
                    Dim fields As New List(Of Object)(FieldValues(component))
                    fields.Add(component.ID)
                    ' True only when a row with that ID exists and was updated; an unknown ID
                    ' gives False.
                    Return Execute(conn, "UPDATE Components SET Name=@p0, PartNumber=@p1, ShortPath=@p2, FileName=@p3, CADConfig=@p4, Height=@p5, Orientation=@p6, RefDesSeed=@p7, Type=@p8, CADSystem=@p9, Xpos=@p10, Ypos=@p11, Zpos=@p12, Rotation=@p13, Version=@p14, DeviceClass=@p15, swDocID=@p16 WHERE ID=@p17", fields.ToArray()) > 0
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Deletes a component with its property values.</summary>
        Public Function DeleteComponent(ByVal ID As Integer) As Boolean
            Try
                Using conn As SqliteConnection = Open()
                    ' The property values go first. The result reflects only the Components
                    ' delete, so it is False for an unknown ID even if value rows were removed.
                    Execute(conn, "DELETE FROM PropertyValues WHERE ComponentID=@p0", ID)
                    Execute(conn, "DELETE FROM CustomPropertyValues WHERE ComponentID=@p0", ID)
                    Return Execute(conn, "DELETE FROM Components WHERE ID=@p0", ID) > 0
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The folder part of a path with its trailing separator ('\' or '/'), "" when none.</summary>
        Public Function PathOnly(ByVal fullPath As String) As String
            ' With no separator, LastIndexOfAny gives -1 and the length becomes 0, so the result
            ' is "". For "C:\lib\part.sldprt" the result is "C:\lib\".
            Return fullPath.Substring(0, fullPath.LastIndexOfAny({"\"c, "/"c}) + 1)
        End Function

        ''' <summary>The file-name part of a path.</summary>
        Public Function ShortNameOnly(ByVal fullPath As String) As String
            ' With no separator the start is -1+1 = 0, so the whole string is returned. For
            ' "C:\lib\part.sldprt" the result is "part.sldprt".
            Return fullPath.Substring(fullPath.LastIndexOfAny({"\"c, "/"c}) + 1)
        End Function

        ''' <summary>The built-in properties (ID, name) in ID order.</summary>
        Public Function GetAllProperties() As List(Of KeyValuePair(Of Integer, String))
            Return Names("SELECT ID, Name FROM Properties ORDER BY ID")
        End Function

        ''' <summary>The custom properties (ID, name) in ID order.</summary>
        Public Function GetAllCustomProperties() As List(Of KeyValuePair(Of Integer, String))
            Return Names("SELECT ID, Name FROM CustomProperties ORDER BY ID")
        End Function

        ''' <summary>A built-in property's value of a component, "" when none.</summary>
        Public Function GetComponentPropertiesValue(ByVal ComponentID As Integer, ByVal PropertyID As Integer) As String
            ' A missing value becomes "", unlike GetCustomComponentPropertiesValue, which returns
            ' Nothing.
            Return If(GetValue("PropertyValues", ComponentID, PropertyID), "")
        End Function

        ''' <summary>
        ''' An existing value for the same component and property is replaced.
        ''' </summary>
        Public Function AddComponentPropertyValueAsText(ByVal ShowErrors As Boolean, ByVal ComponentID As Integer, ByVal PropertyID As Integer, ByVal Value As String) As Boolean
            Try
                SetValue("PropertyValues", ComponentID, PropertyID, Value)
                Return True
            Catch ex As Exception
                Return Failed(ShowErrors, ex)
            End Try
        End Function

        ''' <summary>Adds a custom property name; False when it exists (in any case) or the insert fails.</summary>
        Public Function AddNewCustomProperty(ByVal Name As String) As Boolean
            Try
                Using conn As SqliteConnection = Open()
                    ' The UNIQUE NOCASE column makes this throw when the name exists in any letter
                    ' case, so "color" fails after "Color". The catch turns that, and any other
                    ' error, into False.
                    Execute(conn, "INSERT INTO CustomProperties (Name) VALUES (@p0)", Name)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Only the name is removed. Its values stay in CustomPropertyValues until
        ''' DeleteCustomPropertyValues is called with the same key.
        ''' </summary>
        Public Sub DeleteCustomPropertyName(ByVal PropertyKey As Integer)
            Using conn As SqliteConnection = Open()
                Execute(conn, "DELETE FROM CustomProperties WHERE ID=@p0", PropertyKey)
            End Using
        End Sub

        Public Sub DeleteCustomPropertyValues(ByVal PropertyKey As Integer)
            Using conn As SqliteConnection = Open()
                Execute(conn, "DELETE FROM CustomPropertyValues WHERE PropertyID=@p0", PropertyKey)
            End Using
        End Sub

        ''' <summary>
        ''' Like AddCustomPropertyValueAsText, but errors reach the caller.
        ''' </summary>
        Public Sub AddNewCustomPropertyValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String)
            SetValue("CustomPropertyValues", ComponentID, PropertyKey, Value)
        End Sub

        Public Function AddCustomPropertyValueAsText(ByVal ShowErrors As Boolean, ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String) As Boolean
            Try
                SetValue("CustomPropertyValues", ComponentID, PropertyKey, Value)
                Return True
            Catch ex As Exception
                Return Failed(ShowErrors, ex)
            End Try
        End Function

        ''' <summary>A custom property's value of a component, Nothing when none is stored.</summary>
        Public Function GetCustomComponentPropertiesValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer) As String
            Return GetValue("CustomPropertyValues", ComponentID, PropertyKey)
        End Function

        Public Sub InsertIntoCustomComponentPropertyValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String)
            SetValue("CustomPropertyValues", ComponentID, PropertyKey, Value)
        End Sub

        ''' <summary>
        ''' Changes nothing when no value row exists for the pair, whereas the SetValue-based
        ''' methods insert one.
        ''' </summary>
        Public Sub UpdateCustomComponentPropertyValue(ByVal Value As String, ByVal ComponentID As Integer, ByVal PropertyKey As Integer)
            Using conn As SqliteConnection = Open()
                Execute(conn, "UPDATE CustomPropertyValues SET Value=@p0 WHERE ComponentID=@p1 AND PropertyID=@p2", Value, ComponentID, PropertyKey)
            End Using
        End Sub

        ''' <summary>Whether another library file's Components table holds the swDocID column.</summary>
        Public Function IsTableExists(ByVal databaseFile As String) As Boolean
            ' The file is opened with Connect rather than Open, so no tables are made in it and
            ' m_SchemaFile is untouched.
            If Not File.Exists(databaseFile) Then Return False
            Try
                Using conn As SqliteConnection = Connect(databaseFile)
                    ' The probe throws when the table or the swDocID column is missing, and the
                    ' exception becomes False. An empty table still gives True.
                    Rows(conn, "SELECT swDocID FROM Components LIMIT 1")
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Merges another library file's components with their property values (built-in ones by
        ''' property name, custom ones by name, adding missing custom names); components that
        ''' FindComponent finds are skipped. False when the file is not a library.
        ''' </summary>
        Public Function ImportDBItems(ByVal databaseFile As String, ByRef ExistingCount As Integer, ByRef ReadCount As Integer, ByRef ImportedCount As Integer) As Boolean
            Dim components() As clsComponent
            Dim propertyValues, customValues As List(Of Object())
            ReadCount = 0
            ExistingCount = 0
            ImportedCount = 0
            ' The counts are reset first, so a missing file reports all zeros.
            If Not File.Exists(databaseFile) Then Return False
            Try
                ' The source is read completely into memory and closed before the target library
                ' is opened.
                Using source As SqliteConnection = Connect(databaseFile)
                    components = ReadComponents(source, "SELECT * FROM Components ORDER BY ID")
                    ' Property values are carried by property name, since the IDs of the same
                    ' property can differ between the two files.
                    propertyValues = Rows(source, "SELECT v.ComponentID, p.Name, v.Value FROM PropertyValues v JOIN Properties p ON p.ID = v.PropertyID")
                    customValues = Rows(source, "SELECT v.ComponentID, p.Name, v.Value FROM CustomPropertyValues v JOIN CustomProperties p ON p.ID = v.PropertyID")
                End Using
                ' All inserts share one transaction. An exception before Commit disposes the
                ' transaction uncommitted, which rolls the import back, although the counts
                ' already incremented are kept.
                Using conn As SqliteConnection = Open(), transaction As SqliteTransaction = conn.BeginTransaction()
                    ' Maps source component IDs to their new IDs here. Skipped components are not
                    ' in it, so their property values are not imported.
                    Dim newIDs As New Dictionary(Of Long, Long)
                    For Each component As clsComponent In components
                        ReadCount += 1
                        ' ReadComponents gave the height in thousandths; dividing by 1000 returns
                        ' it to millimetres, as Find compares it against stored heights. The
                        ' literal ID and Version arguments discard Find's outputs.
                        If Find(conn, component.Name, component.PartNumber, component.Height / 1000, component.CADSystem, component.swDocID, 0, 0) Then
                            ExistingCount += 1
                        Else
                            newIDs(CLng(component.ID)) = Insert(conn, component)
                            ImportedCount += 1
                        End If
                    Next
                    For Each row As Object() In propertyValues
                        ' A built-in property unknown to this library gives Nothing and its value
                        ' is skipped.
                        Dim propertyID As Object = Scalar(conn, "SELECT ID FROM Properties WHERE Name=@p0", row(1))
                        If newIDs.ContainsKey(CLng(row(0))) AndAlso propertyID IsNot Nothing Then
                            Execute(conn, "INSERT OR REPLACE INTO PropertyValues (ComponentID, PropertyID, Value) VALUES (@p0, @p1, @p2)", newIDs(CLng(row(0))), propertyID, row(2))
                        End If
                    Next
                    For Each row As Object() In customValues
                        If newIDs.ContainsKey(CLng(row(0))) Then
                            ' An existing name in any letter case is kept instead of added. The
                            ' sub-select then finds that row, because the comparison uses the
                            ' column's NOCASE collation.
                            Execute(conn, "INSERT OR IGNORE INTO CustomProperties (Name) VALUES (@p0)", row(1))
                            Execute(conn, "INSERT OR REPLACE INTO CustomPropertyValues (ComponentID, PropertyID, Value) VALUES (@p0, (SELECT ID FROM CustomProperties WHERE Name=@p1), @p2)", newIDs(CLng(row(0))), row(1), row(2))
                        End If
                    Next
                    ' Reached only after all three loops succeed.
                    transaction.Commit()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Opens the library database; the first time for a file its folder and tables are made when missing,
        ''' and a new library gets its built-in properties.
        ''' </summary>
        Private Function Open() As SqliteConnection
            ' The path is used as it is, so it must end with a separator.
            Dim databaseFile As String = clsLocalOptions.Instance.DatabasePath & "ecadlib.db"
            ' Folder and schema work happen only when the file differs from the last one checked,
            ' so later calls just connect.
            If databaseFile <> m_SchemaFile Then Directory.CreateDirectory(clsLocalOptions.Instance.DatabasePath)
            Dim conn As SqliteConnection = Connect(databaseFile)
            If databaseFile <> m_SchemaFile Then
                ' Newness is judged by whether the Properties table exists, checked before SCHEMA
                ' creates it. A new file gives a count of 0, so the five default properties are
                ' added; an existing library keeps its own list.
                Dim isNew As Boolean = CLng(Scalar(conn, "SELECT COUNT(*) FROM sqlite_master WHERE name=@p0", "Properties")) = 0
                Execute(conn, SCHEMA)
                If isNew Then
                    For Each name As String In {"Description", "Manufacturer", "Supplier", "Value", "Package"}
                        Execute(conn, "INSERT INTO Properties (Name) VALUES (@p0)", name)
                    Next
                End If
                ' Recorded only after the schema work succeeds, so a failure leaves the next Open
                ' to try again.
                m_SchemaFile = databaseFile
            End If
            Return conn
        End Function

        Private Shared Function Connect(ByVal databaseFile As String) As SqliteConnection
            Dim conn As New SqliteConnection("Data Source=" & databaseFile & ";Version=3")
            ' The connection is returned already open, and each caller disposes it.
            conn.Open()
            Return conn
        End Function

        ''' <summary>A command whose values are bound to the parameters @p0, @p1, ...</summary>
        Private Shared Function Command(ByVal conn As SqliteConnection, ByVal sql As String, ByVal values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                ' Values bind by position: ("a", 5) gives @p0="a" and @p1=5. One parameter may
                ' appear several times in the SQL, as @p4 does in Find.
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

        ''' <summary>Runs a statement and returns the number of rows it changed.</summary>
        Private Shared Function Execute(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using cmd As SqliteCommand = Command(conn, sql, values)
                ' UPDATE or DELETE statements matching no row return 0, which callers read as
                ' failure.
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The first column of the first row, Nothing when there is no row.</summary>
        Private Shared Function Scalar(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using cmd As SqliteCommand = Command(conn, sql, values)
                ' No row gives Nothing, while a NULL value comes back as DBNull; GetValue's
                ' TryCast turns both into Nothing.
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Private Shared Function Rows(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As List(Of Object())
            Dim result As New List(Of Object())
            Using cmd As SqliteCommand = Command(conn, sql, values), reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' The upper bound FieldCount-1 gives exactly FieldCount slots.
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    result.Add(row)
                End While
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Reads components by column name, so a library without some columns reads too. Numbers
        ''' are read as Double: the provider hands REAL columns on as Single.
        ''' </summary>
        Private Shared Function ReadComponents(ByVal conn As SqliteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As clsComponent()
            Dim result As New List(Of clsComponent)
            Using cmd As SqliteCommand = Command(conn, sql, values), reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim c As New clsComponent
                    For i As Integer = 0 To reader.FieldCount - 1
                        Dim v As Object = reader.GetValue(i)
                        ' NULL columns are skipped, so the component keeps its default for them.
                        If IsDBNull(v) Then Continue For
                        ' Columns are matched by name; unknown ones are ignored and missing ones
                        ' keep their defaults, so SELECT * works on any column order.
                        Select Case reader.GetName(i)
                            Case "ID" : c.ID = CStr(v)
                            Case "Name" : c.Name = CStr(v)
                            Case "PartNumber" : c.PartNumber = CStr(v)
                            Case "ShortPath" : c.ShortPath = CStr(v)
                            Case "FileName" : c.FileName = CStr(v)
                            Case "CADConfig" : c.CADConfig = CStr(v)
                            ' Millimetres become thousandths; for example 2.5 is read as 2500.
                            Case "Height" : c.Height = reader.GetDouble(i) * 1000
                            Case "Orientation" : c.Orientation = CInt(v)
                            ' The RefDesSeed column holds the RefDesPrefix property.
                            Case "RefDesSeed" : c.RefDesPrefix = CStr(v)
                            Case "Type" : c.Type = CType(CInt(v), cwComponentType)
                            Case "CADSystem" : c.CADSystem = CInt(v)
                            Case "Xpos" : c.Shape.Xpos = reader.GetDouble(i)
                            Case "Ypos" : c.Shape.Ypos = reader.GetDouble(i)
                            Case "Zpos" : c.Shape.Zpos = reader.GetDouble(i)
                            Case "Rotation" : c.Shape.Rotation = reader.GetDouble(i)
                            Case "Version" : c.Version = reader.GetDouble(i)
                            Case "DeviceClass" : c.DeviceClass = CStr(v)
                            Case "swDocID" : c.swDocID = CStr(v)
                        End Select
                    Next
                    result.Add(c)
                End While
            End Using
            Return result.ToArray()
        End Function

        ''' <summary>The values of the FIELDS columns, in their order; the height in millimetres.</summary>
        Private Shared Function FieldValues(ByVal c As clsComponent) As Object()
            ' The height is divided back to millimetres, so 2500 is stored as 2.5, and the type is
            ' stored as its Integer value.
            Return New Object() {c.Name, c.PartNumber, c.ShortPath, c.FileName, c.CADConfig, c.Height / 1000, c.Orientation, c.RefDesPrefix, CInt(c.Type), c.CADSystem,
                c.Shape.Xpos, c.Shape.Ypos, c.Shape.Zpos, c.Shape.Rotation, c.Version, c.DeviceClass, c.swDocID}
        End Function

        ''' <summary>Adds a component row and returns its new ID.</summary>
        Private Shared Function Insert(ByVal conn As SqliteConnection, ByVal c As clsComponent) As Long
            Execute(conn, "INSERT INTO Components (" & FIELDS & ") VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16)", FieldValues(c))
            ' last_insert_rowid is per connection, so it must be read on the same connection that
            ' did the insert, as it is here.
            Return CLng(Scalar(conn, "SELECT last_insert_rowid()"))
        End Function

        ''' <summary>
        ''' Finds the first component with these values (heights within a millionth of a millimetre,
        ''' swDocID only when given) and sets its ID and Version.
        ''' </summary>
        Private Shared Function Find(ByVal conn As SqliteConnection, ByVal Name As String, ByVal PartNumber As String, ByVal Height As Double, ByVal CADSystem As Integer, ByVal swDocID As String, ByRef ID As Integer, ByRef Version As Double) As Boolean
            ' Heights match within 1e-6 mm, so a stored 2.5 matches 2.5000000001. A Nothing
            ' swDocID becomes "", and "" makes the swDocID test always true. A NULL Name or
            ' PartNumber in the table never equals a parameter.
            Dim found As List(Of Object()) = Rows(conn, "SELECT ID, Version FROM Components WHERE Name=@p0 AND PartNumber=@p1 AND ABS(Height-@p2)<1e-6 AND CADSystem=@p3 AND (@p4='' OR swDocID=@p4) ORDER BY ID LIMIT 1",
                                                   Name, PartNumber, Height, CADSystem, If(swDocID, ""))
            If found.Count = 0 Then Return False
            ID = CInt(found(0)(0))
            ' A NULL Version reads as 0.
            Version = If(IsDBNull(found(0)(1)), 0, CDbl(found(0)(1)))
            Return True
        End Function

        Private Function GetValue(ByVal table As String, ByVal ComponentID As Integer, ByVal PropertyID As Integer) As String
            Using conn As SqliteConnection = Open()
                ' The table name is concatenated into the SQL; the callers pass only the two value
                ' tables.
                Return TryCast(Scalar(conn, "SELECT Value FROM " & table & " WHERE ComponentID=@p0 AND PropertyID=@p1", ComponentID, PropertyID), String)
            End Using
        End Function

        Private Sub SetValue(ByVal table As String, ByVal ComponentID As Integer, ByVal PropertyID As Integer, ByVal Value As String)
            Using conn As SqliteConnection = Open()
                ' The composite primary key makes this replace an existing value for the pair
                ' instead of adding a second row.
                Execute(conn, "INSERT OR REPLACE INTO " & table & " (ComponentID, PropertyID, Value) VALUES (@p0, @p1, @p2)", ComponentID, PropertyID, Value)
            End Using
        End Sub

        Private Function Names(ByVal sql As String) As List(Of KeyValuePair(Of Integer, String))
            Dim result As New List(Of KeyValuePair(Of Integer, String))
            Using conn As SqliteConnection = Open()
                For Each row As Object() In Rows(conn, sql)
                    result.Add(New KeyValuePair(Of Integer, String)(CInt(row(0)), CStr(row(1))))
                Next
            End Using
            Return result
        End Function

        Private Shared Function ToDouble(ByVal text As String) As Double
            Dim value As Double
            ' Parsing uses the current culture, and a failure, including Nothing, leaves the value
            ' 0.
            Double.TryParse(text, value)
            Return value
        End Function

        Private Shared Function ToInteger(ByVal text As String) As Integer
            Dim value As Integer
            ' Only whole numbers parse: "3.0" fails and gives 0.
            Integer.TryParse(text, value)
            Return value
        End Function

        ''' <summary>Shows the error when asked to; always False.</summary>
        Private Shared Function Failed(ByVal ShowErrors As Boolean, ByVal ex As Exception) As Boolean
            ' The application's name is used as the message box caption.
            If ShowErrors Then MessageBox.Show(ex.Message, clsOptions.Instance.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Function

    End Class

End Namespace
