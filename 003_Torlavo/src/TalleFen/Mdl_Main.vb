' Entry point: it sets the key, fills the program's reference data from key lookups, applies the
' language, chooses the diagnostics folder and may show a debug form. It then parses the arguments
' for debug options, creates the WebDAV form, queues each argument as a file to fetch and runs the
' message loop on that form.
Imports Torlavo
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.C__Run_Module_fonction_communes
Imports Torlavo.Fonction_LDiag

Namespace Global.TalleFen
Module Mdl_Main
    ''' <summary>
    ''' STAThread is required by Windows Forms.
    ''' </summary>
    <STAThread()>
    Friend Sub Main(arg() As String)
        ' Clef_TORLAVO is assigned before any of the key lookups below.
        C__Run_Clef_TORLAVO_fonctions.Clef_TORLAVO = Clef_nmbre_TORLAVO(1140)


        ' Both calls must come before any form is created.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        'lancement et declaration des variables
        Ref_Variables_programme.Ref_Logiciel.Logiciel = Clef_phrase_TORLAVO(1488)
        Ref_Variables_programme.Ref_Logiciel.Version = C_Version_En_cours.Verion_numero
        Ref_Variables_programme.Ref_Logiciel.CodeLogiciel = Clef_phrase_TORLAVO(1530)
        Ref_Variables_programme.Ref_Logiciel.Date_Publication = C_Version_En_cours.Date_Publication
        Ref_Variables_programme.Ref_Logiciel.NomEXE = Selectionner_fichier_nom_sans_extension(Application.ExecutablePath)

        Ref_Variables_programme.Application_Icone = Global.Torlavo.My.Resources.torlavo_NetWork
        Ref_Variables_programme.Application_Titre_logiciel = Clef_nmbre_TORLAVO(1536)
        Ref_Variables_programme.Type_logiciel = Clef_phrase_TORLAVO(1552)
        Ref_Variables_programme.ClefCryptage = Clef_phrase_TORLAVO(1566)

        Verification_Langue_logiciel("")

        ' The diagnostics folder is the executable's folder, except in debug mode.
        Dim Repertoire_Diag As String = Selectionner_repertoire_d_un_fichier(Application.ExecutablePath)

        If Mode_Programmation_Debug() Then
            Repertoire_Diag = DEV_REP_DIAG_DEFAUT()
        End If

        Ref_Variables_programme.Repertoire_Programme_Diag = Repertoire_Diag

        If Mode_Programmation_Debug() Then
            Call C_Fonction_Debug_FnCommunnes.AfficherFormulaireDebug_direct()
        Else
            ' Outside debug mode the debug form appears only when a given file sits next to the
            ' executable.
            If FO_FileExists(SecuriteAntiSlashAbsent(Selectionner_repertoire_d_un_fichier(Application.ExecutablePath), True) & Clef_phrase_TORLAVO(1632)) Then
                Call C_Debug.AfficherFormulaireDebug_direct(Clef_nmbre_TORLAVO(1654), True)
            End If
        End If


        'lancement du parssage des en parametres
        Call GestionDebug_au_demarrage(arg)

        Main_tr(arg)
    End Sub

    Private Sub Main_tr(arg() As String)
        ' The form exists before the arguments are queued; they are only stored, and fetching
        ' waits for the form's timer ticks.
        TORLAVO_WebDAV.Formulaire = New Frm_TORLAVO_WebDAV
        ' Blank arguments are dropped and the others trimmed by
        ' Ajouter_Fichier_A_traiter_en_WebDAV.
        For Each ligne As String In arg
            Ajouter_Fichier_A_traiter_en_WebDAV(ligne)
        Next
        ' Blocks until the form closes.
        Application.Run(TORLAVO_WebDAV.Formulaire)
    End Sub
End Module
End Namespace
