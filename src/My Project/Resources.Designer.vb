Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("FenriNix.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property hctlogo32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("hctlogo32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Sun_Logo_16() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Sun_Logo_16"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property hctlogo_80x84() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hctlogo_80x84"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sun_Logo_80x80() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sun_Logo_80x80"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BelvaRen_Logo_Color_on_White_no_Arrows() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BelvaRen_Logo_Color_on_White_no_Arrows"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
