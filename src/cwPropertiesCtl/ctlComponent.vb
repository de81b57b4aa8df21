Imports cwUDTDEF

Namespace Global.cwPropertiesCtl

    Public Class ctlComponent
        Inherits UserControl

        Public Enum PropDisplayStyle
            pdsCompact
        End Enum

        Public Event EditPropertiesButton()
        Public Event AddNewCustomPropertyButton()
        Public Event DeleteCustomPropertyButton()
        Public Event OKButton()
        Public Event CancelButton()
        Public Event SetCustomPropertiesValuesInRightPanel()
        Public Event GetComponentFileNameAndDocID(ByVal fileIn As String, ByRef docName As String, ByRef docID As String)
        Public Event SetNewCustomPropertValueInDatabase(ByVal value As String, ByVal propKey As Integer, ByVal propName As String)

        Public Sub SetDisplayMode(ByVal style As PropDisplayStyle)
        End Sub
        Public Sub ClearControl()
        End Sub
        Public Sub ShowComponent(ByVal component As clsComponent)
        End Sub
        Public Sub EnableEditing(ByVal enable As Boolean)
        End Sub
        Public Sub EnableEditPropertyButton(ByVal enable As Boolean)
        End Sub
        Public Sub EnableAddNewCustomPropertyButton(ByVal enable As Boolean)
        End Sub
        Public Sub EnableDeleteCustomPropertyButton(ByVal enable As Boolean)
        End Sub
        Public Function GetComponent() As clsComponent
            Return New clsComponent
        End Function
        Public Sub SetCustomPropertyControlsInRightPanel(ByVal name As String, ByVal value As String)
        End Sub
        Public Sub DeleteCustomPropertyControlFromRightPanel(ByVal name As String)
        End Sub
        Public Sub SetValuesInCustomPropControl(ByVal name As String, ByVal value As String)
        End Sub
        Public Sub ResetVerticalSplitContainerHeight()
        End Sub
        Public Sub GetVisiblePropertiesForColumn(ByVal list As ArrayList)
        End Sub
    End Class

End Namespace
