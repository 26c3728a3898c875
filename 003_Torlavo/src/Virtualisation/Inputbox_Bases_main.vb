' Offers module-level entry points for the base input box and for a grid-backed long-text prompt,
' plus one shared screen position.
Imports Newtonsoft.Json
Imports Torlavo.Fonction_Communes
Namespace Virtualisation
Module Inputbox_Bases_main
    ''' <summary>
    ''' As a module field, a single Point is shared by every caller and starts at (0, 0).
    ''' </summary>
    Friend location_Input_texte_Liste_of_String_in_DTGV As Point
    Public Function Message_Inputbox_Bases(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _C_type_inputbox As String = "Commentaires") As String
    End Function

    ''' <summary>
    ''' ByRef lets the callee replace the caller's list, and omitting the cancel value passes the
    ''' literal "idem_message_defaut".
    ''' </summary>
    Public Function Message_Inputbox_LongText_Via_DTGV(_Message_a_montrer As String, Titre As String, _message_par_dafaut As String, ByRef _liste_choix_possibles As List(Of String),
                                                        Optional _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional _Info_Composants_BDD As C_Classe_MenuDeroulant = Nothing, Optional Rendre_Modifiable_liste As Boolean = False) As String
    End Function
End Module
End Namespace
