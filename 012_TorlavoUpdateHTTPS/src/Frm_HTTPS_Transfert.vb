''' <summary>
''' The windows of the HTTPS transfer (Main_Update_HTTPS) and of the TORLAVO V4 update over HTTPS
''' (Main_MAJ_TORLAVO_V4_HTTPS), which Mdl_Traduction names. The upload queue and its
''' progress that they show (DTGV_UPL, ProgressBar, LlConnectError, the status bar, the queue timers) are
''' Frm_http_Explorateur's window: they are that window.
''' </summary>
Friend Class Frm_HTTPS_Transfert
    Inherits Frm_http_Explorateur
End Class

Friend Class Frm_MAJ_TORLAVO_V4
    Inherits Frm_http_Explorateur
End Class
