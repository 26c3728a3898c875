' My.Resources of part 012: the images that Frm_http_Explorateur's buttons name (blank placeholders in
' Resources.resx).
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Torlavo.UpdateHTTPS.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ButtonNonCoche() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonNonCoche"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonNonDecochertout() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonNonDecochertout"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh20() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh20"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
