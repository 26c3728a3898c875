Namespace Global.Torlavo
    ''' <summary>
    ''' The predefined colours that Frm_http_Explorateur imports (Torlavo.Variables_Couleur): Transparente is the
    ''' window's background, "couleur grise prédéfinie".
    ''' </summary>
    Friend Module Variables_Couleur
        Friend ReadOnly Transparente As Color = SystemColors.Control
    End Module
End Namespace
