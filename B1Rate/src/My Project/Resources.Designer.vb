Namespace My.Resources

    'A strongly-typed resource class for looking up the images in Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("B1Rate.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property B1_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("B1_"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property circled_x_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("circled_x_24"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tick_box_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tick_box_24"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
