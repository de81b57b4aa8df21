Imports System.IO

Namespace Global.cwLanguage

    ''' <summary>
    ''' The program's texts, read from lang/&lt;CurrentLanguage&gt;.txt beside the program: one
    ''' "id=text" line per text. %1, %2, ... in a text are replaced by the arguments in order.
    ''' </summary>
    Public Module clsLanguage

        ''' <summary>
        ''' Texts of the language named in m_Loaded, by id; LoadTexts resets both together.
        ''' </summary>
        Private m_Texts As Dictionary(Of Integer, String)
        Private m_Loaded As String

        Public Property CurrentLanguage As String = "English"

        Public Function langStr(ByVal id As Integer, ByVal ParamArray args() As Object) As String
            ' Loads on first use and again after CurrentLanguage changes, so switching languages
            ' needs no other call.
            If m_Texts Is Nothing OrElse m_Loaded <> CurrentLanguage Then LoadTexts()
            Dim text As String = Nothing
            If Not m_Texts.TryGetValue(id, text) Then Return "[text " & id & "]"
            ' Goes from the highest number down so that %10 is replaced before %1 could take its
            ' first two characters.
            For i As Integer = args.Length To 1 Step -1
                text = text.Replace("%" & i, CStr(args(i - 1)))
            Next
            Return text
        End Function

        Private Sub LoadTexts()
            m_Texts = New Dictionary(Of Integer, String)
            m_Loaded = CurrentLanguage
            Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lang", CurrentLanguage & ".txt")
            ' With no file, every id gives the placeholder text until the language changes.
            If Not IO.File.Exists(file) Then Return
            For Each line As String In IO.File.ReadAllLines(file)
                Dim at As Integer = line.IndexOf("="c)
                Dim id As Integer
                ' Lines without a whole-number id before "=" are skipped; a repeated id keeps its
                ' last text.
                If at > 0 AndAlso Integer.TryParse(line.Substring(0, at), id) Then m_Texts(id) = line.Substring(at + 1)
            Next
        End Sub

    End Module

End Namespace
