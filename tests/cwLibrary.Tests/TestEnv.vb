<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Keeps the settings file and the library database of a test run in a new temporary folder.
''' </summary>
Public Module TestEnv

    Private m_Folder As String

    Public Function Folder() As String
        If m_Folder Is Nothing Then
            m_Folder = Path.Combine(Path.GetTempPath(), "cwLibraryTests-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(m_Folder)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Folder)
            Dim unused As New cwLibrary.clsCREATEINI(Path.Combine(m_Folder, "cwSettings.ini"))
        End If
        Return m_Folder
    End Function

End Module
