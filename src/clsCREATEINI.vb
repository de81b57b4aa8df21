Imports System.IO

''' <summary>
''' Reads and writes one INI file: [section] lines followed by key=value lines. The first file the
''' program opens (frmMain's cwSettings.ini) is its settings file, which the options read too.
''' </summary>
Public Class clsCREATEINI

    ''' <summary>
    ''' Holds the first clsCREATEINI ever constructed. The constructor sets it only while it is
    ''' Nothing, so a later instance made for another file does not replace it.
    ''' </summary>
    Public Shared Property Settings As clsCREATEINI

    Public ReadOnly Property FileName As String

    Public Sub New(ByVal iniPath As String)
        ' Backslashes become the platform's separator, so a Windows-style path also works where
        ' the separator is '/'; for example "conf\cwSettings.ini" becomes "conf/cwSettings.ini"
        ' there and stays unchanged on Windows.
        FileName = iniPath.Replace("\"c, Path.DirectorySeparatorChar)
        If Settings Is Nothing Then Settings = Me
    End Sub

    Public Function IniReadValue(ByVal section As String, ByVal key As String) As String
        Dim inSection As Boolean = False
        ' A missing file reads the same as a missing key: Nothing.
        If Not File.Exists(FileName) Then Return Nothing
        For Each line As String In File.ReadAllLines(FileName)
            Dim text As String = line.Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                ' Each header switches inSection on or off. A repeated [section] with the same
                ' name turns it on again, so the first matching key in any such section wins.
                ' Names compare without regard to case.
                inSection = String.Equals(text.Substring(1, text.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso text.Contains("=") Then
                ' The line is split at its first '=', so a value may itself contain '='; for
                ' example "path=a=b" gives "a=b".
                If String.Equals(text.Substring(0, text.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return text.Substring(text.IndexOf("="c) + 1).Trim()
                End If
            End If
        Next
        Return Nothing
    End Function

    Public Sub IniWriteValue(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If File.Exists(FileName) Then lines.AddRange(File.ReadAllLines(FileName))
        ' sectionAt stays -1 until the section's header is seen, and insertAt defaults to the end
        ' of the file.
        Dim sectionAt As Integer = -1
        Dim insertAt As Integer = lines.Count
        For i As Integer = 0 To lines.Count - 1
            Dim text As String = lines(i).Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                ' The next header after the matching section ends the search. The new key is
                ' placed just before that header, so it lands at the end of its section. Only the
                ' first matching section is used.
                If sectionAt >= 0 Then
                    insertAt = i
                    Exit For
                End If
                If String.Equals(text.Substring(1, text.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase) Then sectionAt = i
            ElseIf sectionAt >= 0 AndAlso text.Contains("=") AndAlso String.Equals(text.Substring(0, text.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                ' The existing line is rewritten as key=value with the caller's spelling of the
                ' key. Its old spacing is lost.
                lines(i) = key & "=" & value
                File.WriteAllLines(FileName, lines)
                Return
            End If
        Next
        ' The section is missing, so its header is appended and the key goes directly after it.
        If sectionAt < 0 Then
            lines.Add("[" & section & "]")
            insertAt = lines.Count
        End If
        lines.Insert(insertAt, key & "=" & value)
        ' The folder is made when missing, since a new settings file may live in a folder that
        ' does not exist yet.
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllLines(FileName, lines)
    End Sub

    Public Function IniReadBooleanValue(ByVal section As String, ByVal key As String) As Boolean
        Dim value As String = IniReadValue(section, key)
        ' Only "True" in any case, or "1", counts as true. A missing key or any other text gives
        ' False.
        Return value IsNot Nothing AndAlso (value.Equals("True", StringComparison.OrdinalIgnoreCase) OrElse value = "1")
    End Function

    Public Sub IniWriteBooleanValue(ByVal section As String, ByVal key As String, ByVal value As Boolean)
        ' Boolean.ToString writes "True" or "False", which IniReadBooleanValue reads back.
        IniWriteValue(section, key, value.ToString())
    End Sub

End Class
