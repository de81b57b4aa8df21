Imports System.Reflection

''' <summary>
''' Drives frmMain as a person would: the window is shown, and the modal dialogs it opens (message
''' boxes, Mono's file dialogs, the program's own dialogs) are answered in order from a timer.
''' </summary>
Public Module UI

    Private m_Timer As Timer

    ''' <summary>The texts of the message boxes answered since the last Answer call.</summary>
    Public ReadOnly Messages As New List(Of String)

    Public Function OpenMain() As cwLibrary.frmMain
        TestEnv.Folder()
        Dim form As New cwLibrary.frmMain
        form.Show()
        Pump(200)
        Return form
    End Function

    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Date.Now < until
    End Sub

    ''' <summary>
    ''' Answers the next modal dialogs, one action each; a dialog beyond them is cancelled.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray actions() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(actions)
        Dim last As Form = Nothing
        StopAnswering()
        Messages.Clear()
        m_Timer = New Timer With {.Interval = 50}
        AddHandler m_Timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialog Is Nothing OrElse dialog Is last Then
                    last = dialog
                    Return
                End If
                last = dialog
                Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
                If queue.Count > 0 Then queue.Dequeue()(dialog) Else dialog.DialogResult = DialogResult.Cancel
            End Sub
        m_Timer.Start()
    End Sub

    Public Sub StopAnswering()
        If m_Timer IsNot Nothing Then m_Timer.Dispose()
        m_Timer = Nothing
    End Sub

    ''' <summary>Clicks the dialog's button with that caption (ignoring the access-key mark).</summary>
    Public Function Click(ByVal caption As String) As Action(Of Form)
        Return Sub(dialog) Later(dialog, Sub() Find(Of Button)(dialog, Function(b) b.Text.Replace("&", "") = caption).PerformClick())
    End Function

    ''' <summary>
    ''' Runs an action from the dialog's message loop, so that a dialog it opens in turn is answered
    ''' by the next tick.
    ''' </summary>
    Public Sub Later(ByVal dialog As Form, ByVal action As Action)
        dialog.BeginInvoke(action)
    End Sub

    ''' <summary>Types a full path into Mono's file dialog, picks the file type and confirms.</summary>
    Public Function ChooseFile(ByVal path As String, Optional ByVal filterIndex As Integer = 1) As Action(Of Form)
        Return Sub(dialog) Later(dialog, Sub()
                   Find(Of ComboBox)(dialog, Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = filterIndex - 1
                   Find(Of ComboBox)(dialog, Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   Find(Of Button)(dialog, Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub)
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            Dim found As T = TryCast(child, T)
            If found IsNot Nothing AndAlso match(found) Then Return found
            found = Find(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>A member of the program's class (a WithEvents field is a property).</summary>
    Public Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public
        Dim prop As PropertyInfo = target.GetType().GetProperty(name, flags)
        If prop IsNot Nothing Then Return prop.GetValue(target)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

    Public Function CallMember(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

End Module
