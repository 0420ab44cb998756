Namespace My.Resources

    ''' <summary>The part's resources (My/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WebGSTUtil.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>The information sign on the registration form.</summary>
        Friend ReadOnly Property info() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
