Namespace My.Resources

    ''' <summary>The part's resources (My/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WGSTSRV.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>The splash screen's background.</summary>
        Friend ReadOnly Property splash() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("splash"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
