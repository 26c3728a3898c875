Namespace My.Resources
    ''' <summary>
    ''' The images of the updater's windows (Frm_Update's logo), blank placeholders in My\Resources\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Torlavo.Mise_a_jour.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Torlavo_56() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Torlavo_56"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
