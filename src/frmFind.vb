Public Class frmFind
    Inherits Form
    Public Event MatchFound(ByVal MatchID As Integer)
    Public Sub SetComponentList(ByVal list As ListView)
    End Sub
End Class
