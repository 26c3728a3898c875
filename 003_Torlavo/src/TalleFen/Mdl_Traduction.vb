Imports Torlavo
Imports Torlavo.Fonction_Communes
Namespace Global.TalleFen
Module Mdl_Traduction
    Friend Sub Traduction_Frm_TORLAVO_Synchro(ByRef _Frm As Frm_TORLAVO_WebDAV)
    End Sub
    Friend Function Traduction_Transmission_initialiser_date_modification() As String
        'Initialiser_date_modification

    End Function
    Friend Function Traduction_Transmission_Forcer_envoie_dossiers() As String
        'Forcer_envoie_dossiers

    End Function
    Friend Function Traduction_Transmission_initialiser_date_modification_echec() As String
        'Initialiser_date_modification_échec

    End Function
    Friend Function Traduction_Transmission_Forcer_envoie_dossiers_echec() As String
        'Forcer_envoie_dossiers_échec

    End Function
    Friend Function Traduction_Transmission_X_ont_été_traités() As String
        'X_ont_été_traités

    End Function
    Friend Function Traduction_Transmission_X_ont_été_vus() As String
        'X_ont_été_vus

    End Function
    Friend Function Traduction_Forcer() As String
        'Forcer

    End Function
    Friend Function Traduction_Non_présent() As String
        'Execution_impossible_Module_TorlaVo_Cloud_non_présent

    End Function
    Friend Function Traduction_Continuer_synchronisation() As String
        'Continuer_synchronisation

    End Function
    Friend Function Traduction_Mettre_Pause_synchronisation() As String
        'Mettre_Pause_synchronisation

    End Function
    Friend Function Traduction_MAJ_Parametres() As String
        'MAJ_Parametres

    End Function
    Friend Function Traduction_Envoie_Parametres() As String
        'Envoie_Paramètres

    End Function
    ''' <summary>
    ''' This takes seven separate counters in the order listed. Callers must pass them in that
    ''' order, because all seven have the same type.
    ''' </summary>
    Friend Function Traduction_Detail_Synchro(resume_txt_nb_total As Integer,
                                               resume_txt_nb_A_traites As Integer,
                                               resume_txt_nb_A_verifier As Integer,
                                               resume_txt_nb_Quarentaine_poids As Integer,
                                               resume_txt_nb_Quarentaine_banni As Integer,
                                               resume_txt_nb_Echec As Integer,
                                               resume_txt_nb_Conflit As Integer) As String

    End Function
    ''' <summary>
    ''' All three arguments are strings, so swapping two of them does not cause a compile error.
    ''' </summary>
    Friend Function Traduction_Detail_dossiers(dordre_nom As String, bien_adresse As String, proprietaire_nom As String) As String

    End Function
    Friend Function Traduction_Configuration_TORLAVO_Cloud_Requise() As String
        'Configuration_TORLAVO_Cloud_Requise_msgbox

    End Function

    ''' <summary>
    ''' The form's Traduction calls this, followed by Traduction_Frm_TORLAVO_WebDAV_diag, whenever
    ''' the language is applied.
    ''' </summary>
    Friend Sub Traduction_Frm_TORLAVO_WebDAV(ByRef _Frm As Frm_TORLAVO_WebDAV)

    End Sub

    ''' <summary>
    ''' The text of a menu item of the form in the program's language; French, the language the
    ''' form is written in, is the only one with texts here.
    ''' </summary>
    Friend Function Langue_Item_tr(ByVal _Frm As Form, ByVal _Item As ToolStripItem) As String
        Return _Item.Text
    End Function

End Module
End Namespace
