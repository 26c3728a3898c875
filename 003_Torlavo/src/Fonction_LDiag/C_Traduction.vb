Namespace Fonction_LDiag
''' <summary>
''' Texts of the windows by language, window and key (the activation window's). French, the language the
''' windows are written in, is the only one held: another language gets the French text.
''' </summary>
Friend Class C_Traduction
    Private Shared ReadOnly Textes As New Dictionary(Of String, String) From {
        {"Frm_Activation/label14_text", "Saisissez le numéro de série de votre licence puis cliquez sur Rechercher."},
        {"Frm_Activation/label_refus_text", "Numéro de série inconnu : la licence est refusée."},
        {"Frm_Activation/btn_demo_text", "Continuer en version démo"},
        {"Frm_Activation/btn_continuer_text", "Continuer"},
        {"Frm_Activation/Lbl_Evaluation_tittre_ligiciel_text", "Activation du logiciel"}}

    Public Shared Function T(ByVal _Langue As Object, ByVal _Formulaire As String, ByVal _Cle As String) As String
        Dim texte As String = Nothing
        Return If(Textes.TryGetValue(_Formulaire & "/" & _Cle, texte), texte, _Cle)
    End Function
End Class
End Namespace
