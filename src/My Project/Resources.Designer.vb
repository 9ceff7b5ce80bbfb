Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images of "My Project/Resources.resx".
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("process_runas.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property folder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shell32_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shell32_48"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user1_lock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user1_lock"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
