Namespace Global.cwUDTDEF

    ''' <summary>
    ''' The kind of a component: the list's icons and the type column tell electrical from
    ''' mechanical. The simple text import layouts add electrical components as type 3.
    ''' </summary>
    Public Enum cwComponentType
        ctELEC_COMP = 3
        ctMECH_COMP = 4
    End Enum

    ''' <summary>
    ''' Where a component sits on its board: position and rotation.
    ''' </summary>
    Public Class clsLocation
        Public Xpos As Double
        Public Ypos As Double
        Public Zpos As Double
        Public Rotation As Double
    End Class

    ''' <summary>
    ''' One component of the library. Height is in thousandths of a millimetre: the library
    ''' stores millimetres.
    ''' </summary>
    Public Class clsComponent
        Public ID As String = ""
        Public Name As String = ""
        Public PartNumber As String = ""
        Public ShortPath As String = ""
        Public FileName As String = ""
        Public CADConfig As String = ""
        Public Height As Double
        Public Orientation As Integer
        Public RefDesPrefix As String = ""
        Public Type As cwComponentType = cwComponentType.ctELEC_COMP
        Public CADSystem As Integer
        Public Shape As New clsLocation
        Public Version As Double
        Public DeviceClass As String = ""
        Public swDocID As String = ""

        ''' <summary>
        ''' The model file: its folder (ending in a separator) and its name.
        ''' </summary>
        Public ReadOnly Property CADPath As String
            Get
                Return ShortPath & FileName
            End Get
        End Property
    End Class

End Namespace
