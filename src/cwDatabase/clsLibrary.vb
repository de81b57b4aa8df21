Imports cwUDTDEF

Namespace Global.cwDatabase

    Public Class clsLibrary

        Public Shared ReadOnly Property Instance As New clsLibrary

        Public Property DBLocationChanged As Boolean

        Public Sub SetupCWLibrary(ByVal databaseFolder As String, ByVal createTables As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Function GetAllComponents(ByRef completed As Boolean) As clsComponent()
            Throw New NotImplementedException()
        End Function

        Public Function GetFilteredComponents(ByVal whereClause As String, ByRef completed As Boolean) As clsComponent()
            Throw New NotImplementedException()
        End Function

        Public Function GetCustomPropertyFilteredComponents(ByVal whereClause As String, ByRef completed As Boolean) As clsComponent()
            Throw New NotImplementedException()
        End Function

        Public Function FindComponent(ByVal Name As String, ByVal PartNumber As String, ByVal Height As String, ByVal CADSystem As String, ByRef ID As Integer, ByRef Version As Double, ByVal swDocID As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function AddComponentAsText(ByVal ShowErrors As Boolean, ByVal Name As String, ByVal PartNumber As String, ByVal ShortPath As String, ByVal FileName As String, ByVal CADConfig As String, ByVal Height As String, ByVal Orientation As String, ByVal RefDesPrefix As String, ByVal Type As Integer, ByVal CADSystem As Integer, ByVal X As Double, ByVal Y As Double, ByVal Rotation As Double, Optional ByVal Version As Double = 0, Optional ByVal Z As Double = 0, Optional ByVal DeviceClass As String = "", Optional ByVal swDocID As String = "") As Boolean
            Throw New NotImplementedException()
        End Function

        ''' <summary>Saves a component: added when its ID is empty, else written over the stored one.</summary>
        Public Function SaveComponent(ByVal component As clsComponent) As Boolean
            Throw New NotImplementedException()
        End Function

        ''' <summary>Deletes a component with its property values.</summary>
        Public Function DeleteComponent(ByVal ID As Integer) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function PathOnly(ByVal fullPath As String) As String
            Throw New NotImplementedException()
        End Function

        Public Function ShortNameOnly(ByVal fullPath As String) As String
            Throw New NotImplementedException()
        End Function

        Public Function GetAllProperties() As List(Of KeyValuePair(Of Integer, String))
            Throw New NotImplementedException()
        End Function

        Public Function GetAllCustomProperties() As List(Of KeyValuePair(Of Integer, String))
            Throw New NotImplementedException()
        End Function

        Public Function GetComponentPropertiesValue(ByVal ComponentID As Integer, ByVal PropertyID As Integer) As String
            Throw New NotImplementedException()
        End Function

        Public Function AddComponentPropertyValueAsText(ByVal ShowErrors As Boolean, ByVal ComponentID As Integer, ByVal PropertyID As Integer, ByVal Value As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function AddNewCustomProperty(ByVal Name As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DeleteCustomPropertyName(ByVal PropertyKey As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Sub DeleteCustomPropertyValues(ByVal PropertyKey As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Sub AddNewCustomPropertyValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String)
            Throw New NotImplementedException()
        End Sub

        Public Function AddCustomPropertyValueAsText(ByVal ShowErrors As Boolean, ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function GetCustomComponentPropertiesValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer) As String
            Throw New NotImplementedException()
        End Function

        Public Sub InsertIntoCustomComponentPropertyValue(ByVal ComponentID As Integer, ByVal PropertyKey As Integer, ByVal Value As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub UpdateCustomComponentPropertyValue(ByVal Value As String, ByVal ComponentID As Integer, ByVal PropertyKey As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Function IsTableExists(ByVal databaseFile As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ImportDBItems(ByVal databaseFile As String, ByRef ReadCount As Integer, ByRef ExistingCount As Integer, ByRef ImportedCount As Integer) As Boolean
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
