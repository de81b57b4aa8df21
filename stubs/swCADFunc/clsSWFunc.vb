' Stand-in for the CAD system's side of the program, which is not on this machine. It answers
' only what the component library asks of it: a model file's document name and ID, and opening
' a model (one line on standard output naming the file and configuration).
Namespace swCADFunc

    Public Class clsSWFunc

        Public Shared ReadOnly Property Instance As New clsSWFunc

        ''' <summary>
        ''' The document name is the file name without its extension; there is no CAD system to
        ''' give a document ID, so it is empty.
        ''' </summary>
        Public Sub GetFileNameAndDocID(fileIn As String, ByRef docName As String, ByRef docID As String)
            docName = System.IO.Path.GetFileNameWithoutExtension(fileIn)
            docID = ""
        End Sub

        Public Function OpenModel(fileName As String, configuration As String) As Boolean
            Console.WriteLine("open model: " & fileName & " configuration: " & configuration)
            Return System.IO.File.Exists(fileName)
        End Function

    End Class

End Namespace
