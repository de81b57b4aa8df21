' #######################################################################################################
' xListView Klasse erweitern, um einen eigene Event bereitzustellen. 
' -> Hscroll per Maus oder Cursors Pfeil nach links bzw. rechts
' -> Vscroll per Scrollbalken
' #######################################################################################################
Public Class xListView
  Inherits ListView

  Public Event HScroll(ByVal sender As Object, ByVal e As System.EventArgs)
  Public Event VScroll(ByVal sender As Object, ByVal e As System.EventArgs)

  'Declare DLL Functions to Handle Scroll Position on the ListView
  Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nBar As Integer) As Integer
  Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer

  'Declare Constants
  Const SB_HORZ As Integer = &H0
  Const SB_VERT As Integer = &H1
  Const WM_HSCROLL As Integer = &H114
  Const WM_VSCROLL As Integer = &H115
  Const WM_MOUSEWHEEL As Integer = &H20A
  Const WM_KEYDOWN As Integer = &H100

  'XListView Control Events
  Protected Sub OnHScroll()
    RaiseEvent HScroll(Me, EventArgs.Empty)
  End Sub

  Protected Sub OnVScroll()
    RaiseEvent VScroll(Me, EventArgs.Empty)
  End Sub

  'Receive and Set the Horizontal Scroll Position of the ListView
  Public Property HScrollPos() As Integer
    Get
      ' The value is subtracted from pixel positions, so it is used as a pixel offset.
      Return GetScrollPos(Me.Handle, SB_HORZ)
    End Get
    Set(ByVal Value As Integer)
      SetScrollPos(Me.Handle, SB_HORZ, Value, True)
    End Set
  End Property

  'Receive and Set the Vertical Scroll Position of the ListView
  Public Property VScrollPos() As Integer
    Get
      Return GetScrollPos(Me.Handle, SB_VERT)
    End Get
    Set(ByVal Value As Integer)
      SetScrollPos(Me.Handle, SB_VERT, Value, True)
    End Set
  End Property

  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    Dim KeyPress As Integer

    ' The base handles the message first, so HScrollPos already holds the new position when the
    ' event is raised.
    MyBase.WndProc(m)

    'Look for Horizontal Scroll or Mouse Wheel Event and Raise a Custom Event
    If m.Msg = WM_HSCROLL Or m.Msg = WM_MOUSEWHEEL Then
      OnHScroll()
    End If

    'Look for Horizontal movement with Cursor Keys
    If m.Msg = WM_KEYDOWN Then
      ' WParam holds the virtual key code. Left and Right raise HScroll on every key down, even
      ' when the view does not move.
      KeyPress = m.WParam.ToInt32

      Select Case KeyPress
        Case Keys.Left    'Cursor Key = Left
          OnHScroll()
        Case Keys.Right   'Cursor Key = Right
          OnHScroll()
      End Select

    End If

    'Look for Vertical Scroll
    If m.Msg = WM_VSCROLL Then
      OnVScroll()
    End If
  End Sub

End Class
