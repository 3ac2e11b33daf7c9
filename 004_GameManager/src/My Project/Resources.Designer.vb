Namespace My.Resources

    ''' <summary>
    ''' The project's images, read from the embedded Game_Manager.Resources.resources.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Game_Manager.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Untitled5() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Untitled5"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
