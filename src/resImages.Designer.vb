Namespace My.Resources

    ''' <summary>
    ''' The images of resImages.resx.
    ''' </summary>
    Friend Class resImages

        Private Shared m_ResourceManager As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If m_ResourceManager Is Nothing Then m_ResourceManager = New Global.System.Resources.ResourceManager("cwLibrary.resImages", GetType(resImages).Assembly)
                Return m_ResourceManager
            End Get
        End Property

        Friend Shared ReadOnly Property filter_11x11 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filter_11x11"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property Close_16x16 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Close_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
