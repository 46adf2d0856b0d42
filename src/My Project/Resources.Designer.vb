Namespace My.Resources

    ' The project's own resources (My Project\Resources.resx); the art is a blank placeholder.
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("NORRANOR.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property down_arrow1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("down_arrow1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property up_arrow1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("up_arrow1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cross() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cross"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SQFFdownload1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SQFFdownload1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FBWarning() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FBWarning"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FBSuccess() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FBSuccess"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FBError() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("FBError"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
