Namespace My.Resources

    '''<summary>
    '''  The project's resources: blank placeholders for the pictures that 線路選擇 shows.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("HX_PGS_UPDATE.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _62951168976601486() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("62951168976601486"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOGO01() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LOGO01"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property test() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("test"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
