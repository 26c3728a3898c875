' Declares two functions returning XML_Ralbenex.DossierDeDiagnostics: one takes no input, and the
' other takes a C__Dossier passed by reference.
Imports XML_Ralbenex

Namespace Virtualisation

Class C_Interpo_NotaireRalbenex

    Public Shared Function Creer_Export_XML() As XML_Ralbenex.DossierDeDiagnostics
    End Function
    Public Shared Function Creer_Export_XML_tr(ByRef __VDossier_Administratif As C__Dossier) As XML_Ralbenex.DossierDeDiagnostics

    End Function

End Class
End Namespace
