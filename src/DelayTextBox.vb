''' <summary>
''' A text box whose TextChanged reaches its handlers only once typing has paused for Delay
''' milliseconds, so that a search runs once per pause rather than once per key.
''' </summary>
Public Class DelayTextBox
    Inherits TextBox

    ' Restarted on every change; its Tick passes the change on.
    Private WithEvents m_Timer As New Timer

    ''' <summary>
    ''' The pause in milliseconds; 0 passes every change on at once.
    ''' </summary>
    Public Property Delay As Integer

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        m_Timer.Stop()
        If Delay <= 0 Then
            MyBase.OnTextChanged(e)
        Else
            m_Timer.Interval = Delay
            m_Timer.Start()
        End If
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        m_Timer.Stop()
        MyBase.OnTextChanged(EventArgs.Empty)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then m_Timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
