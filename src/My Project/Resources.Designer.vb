Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project\Resources.resx): the blank-CD pictures and the icon.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("AmazonCDSearch.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property cd_250() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cd_250"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cd_500() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cd_500"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CDJ() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CDJ"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
