' Holds shared state and entry points for the input dialogs. The state is one Point per dialog
' variety, two DialogResult fields and a selection list; as module members, these are shared by
' every caller for the application's lifetime. The public functions take a prompt, a title,
' defaults, a timeout and a cancel value. They are typed to return text, a pair of strings, a
' Color or a list of strings, and as shown each returns Nothing.
Namespace Fonction_LDiag
Module Inputbox_main

    ''' <summary>
    ''' Point is a structure, so each of these location fields starts at (0,0) until something
    ''' assigns it.
    ''' </summary>
    Friend location_Input_texte_simple As Point
    Friend location_Input_texte_double As Point
    Friend location_Input_texte_nombre As Point
    Friend location_Input_texte_Listebox As Point
    Friend location_Input_texte_Liste_of_String_in_DTGV As Point
    Friend location_Input_texte_combo As Point
    Friend location_Input_texte_Choix_multiples As Point
    Friend location_Input_texte As Point
    Friend location_Input_date As Point
    Friend location_Input_Couleur As Point
    Friend location_Input_Couleur_HatchStyle As Point
    ''' <summary>
    ''' Both results start as DialogResult.None. Being module fields, they hold whatever was last
    ''' assigned, whichever call made that assignment.
    ''' </summary>
    Public Message_Inputbox_Double_Resultat As DialogResult = DialogResult.None
    Public Message_Inputbox_Double_Long_Resultat As DialogResult = DialogResult.None

    ''' <summary>
    ''' _liste_choix_possibles is ByRef, so assigning a new array to it here would replace the
    ''' caller's variable. _Size = Nothing yields an empty Size (0,0), because Size is a structure.
    ''' The Return Nothing hands back a null String.
    ''' </summary>
    Public Function Message_Inputbox(ByVal _Message_a_montrer As String, ByVal Titre As String,
                                    Optional ByVal _message_par_dafaut As String = "",
                                    Optional ByVal _C_type_inputbox As String = "Simple",
                                    Optional ByRef _liste_choix_possibles As String() = Nothing,
                                    Optional ByVal _timout_fenetre As Integer = -1,
                                    Optional ByVal _valeur_en_cas_d_annulation As String = "idem_message_defaut",
                                    Optional ByVal NP_selectionner_le_texte As Boolean = False,
                                    Optional ByVal _Size As Size = Nothing) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Typed to return a String() for the two answers; the result is Nothing, so callers must test
    ''' it before indexing or a NullReferenceException follows.
    ''' </summary>
    Public Function Message_Inputbox_Double(_Message_a_montrer1 As String,
                                            _Message_a_montrer2 As String,
                                            Titre As String,
                                            Optional _message_par_dafaut1 As String = "",
                                            Optional _message_par_dafaut2 As String = "",
                                            Optional ByVal _timout_fenetre As Integer = -1,
                                            Optional ByVal _valeur_en_cas_d_annulation1 As String = "idem_message_defaut",
                                            Optional ByVal _valeur_en_cas_d_annulation2 As String = "idem_message_defaut",
                                            Optional ByVal NP_selectionner_le_texte As Boolean = False) As String()
        Return Nothing
    End Function
    ''' <summary>
    ''' Has the same parameter list and defaults as Message_Inputbox_Double; here only the name and
    ''' the separate Message_Inputbox_Double_Long_Resultat field set the two apart.
    ''' </summary>
    Public Function Message_Inputbox_Double_Long(_Message_a_montrer1 As String,
                                            _Message_a_montrer2 As String,
                                            Titre As String,
                                            Optional _message_par_dafaut1 As String = "",
                                            Optional _message_par_dafaut2 As String = "",
                                            Optional ByVal _timout_fenetre As Integer = -1,
                                            Optional ByVal _valeur_en_cas_d_annulation1 As String = "idem_message_defaut",
                                            Optional ByVal _valeur_en_cas_d_annulation2 As String = "idem_message_defaut",
                                            Optional ByVal NP_selectionner_le_texte As Boolean = False) As String()
        Return Nothing
    End Function
    ''' <summary>
    ''' Color is a structure, so both the Nothing default for _message_par_dafaut and Return Nothing
    ''' give Color.Empty rather than a null reference, and callers can test the result with IsEmpty.
    ''' Unlike Message_Inputbox, the choice list here is passed ByVal.
    ''' </summary>
    Public Function Message_Inputbox_Color(ByVal _Message_a_montrer As String,
                                            ByVal Titre As String,
                                            Optional ByVal _message_par_dafaut As Color = Nothing,
                                            Optional ByVal _C_type_inputbox As String = "Simple",
                                            Optional ByVal _liste_choix_possibles As String() = Nothing,
                                            Optional ByVal _timout_fenetre As Integer = -1,
                                            Optional ByVal _valeur_en_cas_d_annulation As String = "idem_message_defaut",
                                            Optional ByVal NP_selectionner_le_texte As Boolean = False) As Color
        Return Nothing
    End Function
    ''' <summary>
    ''' Declared without New, so this list stays Nothing until some code assigns one.
    ''' </summary>
    Friend Input_texte_Liste_of_String_in_DTGV_liste_des_elements_selectionnes As List(Of String)
    ''' <summary>
    ''' Receives the multiselect flag, the destination list, the already-checked items, a flag for
    ''' adding checked items missing from the list, and an optional list that defaults to Nothing.
    ''' It returns a null List(Of String), so callers must check for Nothing before iterating.
    ''' </summary>
    Public Function Message_Inputbox_multiselect(ByVal _Message_a_montrer As String,
                                                 ByVal Titre As String,
                                                 ByVal multiselect As Boolean,
                                                 ByVal _liste_des_pices_destination As List(Of String),
                                                 ByVal _liste_des_elements_chochees As List(Of String),
                                                 ByVal Ajouter_elements_coches_pas_dans_la_liste As Boolean,
                                                 Optional ByVal _liste_des_elements_a_mettre_en_rouge As List(Of String) = Nothing) As List(Of String)
        Return Nothing
    End Function
    ''' <summary>
    ''' Takes a label text and an image path. As a Sub, it gives the caller no return value.
    ''' </summary>
    Public Sub Message_Inputbox_Siagnture(Txt_Label As String, chemin_image As String)
    End Sub


End Module
End Namespace
