Imports VIBlend
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Fonction_LDiag
Partial Friend Class Frm_GestionMDP

    ''' <summary>
    ''' Traduire le formulaire dans la langue
    ''' </summary>
    ''' <param name="_Langue"></param>
    Public Sub Traduction(ByVal _Langue As [C_Langue_Logiciel])
        'Traduction du logiciel
        _Langue.Traduire(Me, "Frm_GestionMDP")
    End Sub

    ''' <summary>
    ''' Loader
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Frm_GestionMDP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With [C_DIAG]
            'Récupèrer le mot DE PASSe
            Txt_Mdp_Parametres.Text = .FICHIERS_INI_PARAM.Lire("Mot_de_passe", "PARAM_SUR_DIAG", "")
            'Récupèrer le mot de passe du responsable
            Txt_Mdp_ResponsableAdmin.Text = .FICHIERS_INI_PARAM.Lire("Mot_De_passe_Responsable", "Administrateur", "")
            'Récupèrer la validité
            Txt_Validite.Text = .FICHIERS_INI_PARAM.Lire("Validite", "Administrateur", "")
            'Récupèrer la clef du poste
            Txt_Clef_du_poste.Text = .FICHIERS_INI_PARAM.Lire("Cle_Appareil", "Administrateur", "")
        End With
    End Sub


    ''' <summary>
    ''' Actualiser MDP
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Btn_Actualiser_MDP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Actualiser_MDP.Click

        With [C_DIAG]
            'Actualiser le mot Diag
            .FICHIERS_INI_PARAM.Editer("PARAM_SUR_DIAG", "Mot_de_passe", "<MOT_DE_PASSE_PAR_DEFAUT>")

            'Actualiser MDP Resp
            .FICHIERS_INI_PARAM.Editer("Administrateur", "Mot_De_passe_Responsable", "Responsable")

            'Afficher 
            'Récupèrer le mot DE PASSe
            Txt_Mdp_Parametres.Text = .FICHIERS_INI_PARAM.Lire("Mot_de_passe", "PARAM_SUR_DIAG", "")
            'Récupèrer le mot de passe du responsable
            Txt_Mdp_ResponsableAdmin.Text = .FICHIERS_INI_PARAM.Lire("Mot_De_passe_Responsable", "Administrateur", "")
        End With
    End Sub
End Class
End Namespace
