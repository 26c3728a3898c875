' Opens 003's settings window as its code opens it (Ouvrir_Fenetre_Parametres_logiciel), on the saved settings;
' the first argument, when given, names the tab shown first (e.g. Onglet_Laboratoires).
Module Programme
    <STAThread>
    Sub Main(ByVal arg() As String)
        System.Windows.Forms.Application.EnableVisualStyles()
        Torlavo.Param.Mdl_Variables_et_Fonctions.Ouvrir_Fenetre_Parametres_logiciel(False, If(arg.Length > 0, arg(0), ""), "", False, Nothing)
    End Sub
End Module
