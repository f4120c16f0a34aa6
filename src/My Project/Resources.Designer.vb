Namespace My.Resources
    ''' <summary>
    ''' Strongly typed access to the images in My Project/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("FlashDownloader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property
        Friend ReadOnly Property DOWNLOAD() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DOWNLOAD"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
