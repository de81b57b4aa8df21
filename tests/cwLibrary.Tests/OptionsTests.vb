Imports System.Reflection
Imports cwLanguage

''' <summary>
''' The options are read once a run, so each settings file is tried in an application domain of
''' its own, where frmMain is made as the start makes it.
''' </summary>
Public Class OptionsTests

    Public Class Probe
        Inherits MarshalByRefObject

        Public Function Columns(ByVal settings As String) As String()
            ' Constructed only for its side effect, before frmMain exists, as at start; the
            ' instance itself is not kept.
            Dim unused As New cwLibrary.clsCREATEINI(settings)
            Using form As New cwLibrary.frmMain
                ' ComponentList is not public, so it is read through reflection with NonPublic and
                ' Instance flags.
                Dim list As ListView = CType(form.GetType().GetProperty("ComponentList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ListView)
                ' Each column becomes "text=width", so a column 100 wide yields its caption
                ' followed by "=100".
                Return list.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text & "=" & c.Width).ToArray()
            End Using
        End Function
    End Class

    <Fact>
    Public Sub MatchNameByAndDisplayUnitsFromTheSettingsFileShapeTheList()
        Dim settings As String = Path.Combine(Directory.CreateDirectory(Path.Combine(TestEnv.Folder(), "options")).FullName, "cwSettings.ini")
        File.WriteAllLines(settings, {"[Options]", "MatchNameBy=Description", "DisplayUnits=thou"})
        ' The new domain reuses the current setup information, so it can load the same assemblies.
        Dim domain As AppDomain = AppDomain.CreateDomain("options", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            ' Probe is a MarshalByRefObject, so this is a proxy: Columns runs inside the new
            ' domain, and only the string array comes back.
            Dim options As Probe = CType(domain.CreateInstanceAndUnwrap(GetType(Probe).Assembly.FullName, GetType(Probe).FullName), Probe)
            ' Only the first five columns are checked, and for each one its caption and width must
            ' match.
            Assert.Equal({langStr(383) & "=0", langStr(382) & "=100", langStr(2125) & "=100", langStr(337) & "=0", langStr(337) & " (" & langStr(1015) & ")=0"}, options.Columns(settings).Take(5).ToArray())
        Finally
            ' Unloading in Finally drops the domain even when the assertion fails.
            AppDomain.Unload(domain)
        End Try
    End Sub

End Class
