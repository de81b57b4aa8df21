Imports System.IO
Imports cwLibrary

Namespace Global.cwOPTDEF

    ''' <summary>
    ''' The program's options, read once from the [Options] section of the settings file, with
    ''' plain defaults for absent keys. LastCustomFolder is written back when it changes.
    ''' </summary>
    Public Class clsOptions

        ''' <summary>
        ''' The stored MatchNameBy text must be one of these names.
        ''' </summary>
        Public Enum cwMatchNameBy
            PartNumber
            PartName
            Description
            ModelDefinitionName
        End Enum

        Public Enum cwUNITS
            thou
            mm
            inch
        End Enum

        Private Const SECTION As String = "Options"
        Private m_LastCustomFolder As String

        ''' <summary>
        ''' The single instance reads every read-only option below when it is built; if
        ''' clsCREATEINI.Settings is Nothing then, all of them take their defaults.
        ''' </summary>
        Public Shared ReadOnly Property Instance As New clsOptions

        ''' <summary>
        ''' Names match ignoring case, e.g. "partname" gives PartName; text that names no member
        ''' makes Enum.Parse throw while the instance is built.
        ''' </summary>
        Public ReadOnly Property MatchNameBy As cwMatchNameBy = CType(ReadEnum("MatchNameBy", GetType(cwMatchNameBy), cwMatchNameBy.PartNumber), cwMatchNameBy)
        Public ReadOnly Property CurrentLanguage As String = ReadText("Language", "English")
        Public ReadOnly Property AppName As String = ReadText("AppName", "cwLibrary")
        Public ReadOnly Property DisplayUnits As cwUNITS = CType(ReadEnum("DisplayUnits", GetType(cwUNITS), cwUNITS.mm), cwUNITS)
        ''' <summary>
        ''' CBool and CInt throw on stored text they cannot convert.
        ''' </summary>
        Public ReadOnly Property ComponentLibrayIntegrity As Boolean = CBool(ReadText("ComponentLibraryIntegrity", "True"))
        Public ReadOnly Property IsSwXDotWorks As Boolean = CBool(ReadText("IsSwXDotWorks", "False"))
        Public ReadOnly Property FieldDelimiter As String = ReadText("FieldDelimiter", ";")
        Public ReadOnly Property CADPartExt As String = ReadText("CADPartExt", ".prt")
        Public ReadOnly Property Orientation As Integer = CInt(ReadText("Orientation", "0"))

        Public Property LastCustomFolder As String
            Get
                ' Read on the first Get and cached; a missing key caches "", so the file is read
                ' once.
                If m_LastCustomFolder Is Nothing Then m_LastCustomFolder = ReadText("LastCustomFolder", "")
                Return m_LastCustomFolder
            End Get
            Set(value As String)
                ' The comparison goes through the getter, so the stored value is loaded before it
                ' is compared. The file is written only for a real change while the settings file
                ' exists, but the cache always takes the value.
                If value <> LastCustomFolder AndAlso clsCREATEINI.Settings IsNot Nothing Then
                    clsCREATEINI.Settings.IniWriteValue(SECTION, "LastCustomFolder", value)
                End If
                m_LastCustomFolder = value
            End Set
        End Property

        ''' <summary>
        ''' An absent or empty stored value gives the default; clsLocalOptions reads its own "Local"
        ''' section.
        ''' </summary>
        Friend Shared Function ReadText(key As String, defaultValue As String, Optional section As String = SECTION) As String
            Dim value As String = Nothing
            If clsCREATEINI.Settings IsNot Nothing Then value = clsCREATEINI.Settings.IniReadValue(section, key)
            Return If(String.IsNullOrEmpty(value), defaultValue, value)
        End Function

        Private Shared Function ReadEnum(key As String, enumType As Type, defaultValue As Object) As Object
            Return [Enum].Parse(enumType, ReadText(key, defaultValue.ToString()), True)
        End Function

    End Class

    ''' <summary>
    ''' Options of this machine: the folder that holds the library database ecadlib.db, ending in a
    ''' separator; by default the settings file's folder.
    ''' </summary>
    Public Class clsLocalOptions

        Public Shared ReadOnly Property Instance As New clsLocalOptions

        ''' <summary>
        ''' The stored folder or the default always gets a trailing separator, e.g. "D:\lib" becomes
        ''' "D:\lib\".
        ''' </summary>
        Public Property DatabasePath As String = WithSeparator(clsOptions.ReadText("DatabasePath", DefaultFolder(), "Local"))

        Private Shared Function DefaultFolder() As String
            ' Without a settings file, the program's own folder is used.
            If clsCREATEINI.Settings Is Nothing Then Return AppDomain.CurrentDomain.BaseDirectory
            Return Path.GetDirectoryName(clsCREATEINI.Settings.FileName)
        End Function

        Friend Shared Function WithSeparator(folder As String) As String
            ' Adds the separator only when it is missing, so a folder never gets two.
            If folder.EndsWith(Path.DirectorySeparatorChar) Then Return folder
            Return folder & Path.DirectorySeparatorChar
        End Function

    End Class

End Namespace
