Namespace My.Resources

    ''' <summary>
    ''' The background images of the forms, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("KIDSV2.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property GalvanixDesktop2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GalvanixDesktop2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WarningDesktop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WarningDesktop"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
