Namespace My.Resources

    ''' <summary>
    ''' The project's resources, read from My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Firmware_Loader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Kermit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Kermit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
