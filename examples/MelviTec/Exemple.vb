' Starts MelviTec's window of the asbestos results (Frm_Amiante_Synchro); with "envoi ID..." first, the
' sending frame for those samples of a dossier (FrameAmiante_Envoi_Prelevement).
Module Exemple
    <STAThread>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        If args.Length > 0 AndAlso args(0) = "envoi" Then
            Call New Torlavo.mAmiPostLabo.FrameAmiante_Envoi_Prelevement(args.Skip(1).Select(Function(id) CInt(id)).ToList()).ShowDialog()
        End If
        Application.Run(New MelviTec.Frm_Amiante_Synchro(args))
    End Sub
End Module
