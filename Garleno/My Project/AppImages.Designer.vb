Namespace My.Resources

    ''' <summary>
    ''' The program's images and icons, from AppImages.resx (blank placeholders).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module AppImages

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Garleno.AppImages", GetType(AppImages).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ImageGauge() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ImageGauge"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ucChart() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ucChart"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MIL_Status_Light_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MIL_Status_Light_16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BLANK_RAW_50_50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BLANK_RAW_50_50"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
