Namespace My.Resources

    ''' <summary>The program's images (AppImages.resx): blank placeholders.</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Class AppImages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Garleno.AppImages", GetType(AppImages).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property MIL_Status_Light_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MIL_Status_Light_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property BLANK_RAW_50_50() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BLANK_RAW_50_50"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property ImageGauge() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ImageGauge"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend Shared ReadOnly Property ucChart() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ucChart"), Global.System.Drawing.Icon)
            End Get
        End Property

    End Class

End Namespace
