' Supplies the French wording of the update forms' messages, one function per message, plus three
' routines that each take one of the forms by reference. Every function returns either a fixed
' literal or Nothing and reads no state, so repeated calls give the same value.
Namespace Torlavo.Mise_a_jour
Module Mdl_Traduction

    ''' <summary>
    ''' ByRef on a form reference lets the routine replace the caller's variable itself, not only
    ''' change the form it points to.
    ''' </summary>
    Friend Sub Traduction_Frm_MAJ_Fichiers_Manquants(ByRef _Frm As Frm_MAJ_Fichiers_Manquants)
    End Sub

    Friend Sub Traduction_Frm_Update(ByRef _Frm As Frm_Update)

    End Sub

    Friend Sub Traduction_Frm_MAJ_Main(ByRef _Frm As Frm_MAJ_Main)
    End Sub


#Region "Traduction_Vitesse"
    ''' <summary>
    ''' These functions give the French text; those with none return Nothing. VB's &amp; operator treats Nothing as an empty
    ''' string, but calling a String method on the result throws NullReferenceException.
    ''' </summary>
    Public Function Traduction_Vitesse() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Téléchargé"
    Public Function Traduction_Téléchargé() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_restant"
    Public Function Traduction_restant() As String
        ' The "(s)" marks let one wording serve for one or several remaining files, so no singular
        ' or plural choice is needed for this text.
        Return "fichier(s) restant(s)"
    End Function
#End Region

#Region "Traduction_Estimation"
    Public Function Traduction_Estimation() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Téléchargement_avec_Success"
    Public Function Traduction_Téléchargement_avec_Success() As String
        ' Singular wording; the plural is a separate function below, so a caller has to choose
        ' between the two by count.
        Return "fichier téléchargé avec succès"
    End Function
#End Region

#Region "Traduction_Téléchargements_avec_Success"
    Public Function Traduction_Téléchargements_avec_Success() As String
        ' Plural counterpart of the singular wording just above.
        Return "fichiers téléchargés avec succès"
    End Function
#End Region

#Region "Traduction_Torlavo_téléchargement_des_fichiers_manquants"
    Public Function Traduction_Torlavo_téléchargement_des_fichiers_manquants() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Torlavo_Finalisation_de_l_installation"
    Public Function Traduction_Torlavo_Finalisation_de_l_installation() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Téléchargement_de"
    Public Function Traduction_Téléchargement_de() As String
        ' Ends with no trailing space and no object, so whatever is concatenated after it has to
        ' bring its own separator.
        Return "Téléchargement de"
    End Function
#End Region

#Region "Traduction_Vérification_terminé"
    Public Function Traduction_Vérification_terminé() As String
        ' A complete sentence that needs nothing appended: it already states both the end of the
        ' check and its result.
        Return "Vérification terminée : tous les fichiers sont à jour"
    End Function
#End Region

#Region "Traduction_terminé"
    Public Function Traduction_terminé() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Votre_contrat_de_mise_jour_est_échoué"
    Public Function Traduction_Votre_contrat_de_mise_jour_est_échoué() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Téléchargements_non_autorisés"
    Public Function Traduction_Téléchargements_non_autorisés() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_transfert_nouvelle_tentative_dans"
    Public Function Traduction_Erreur_transfert_nouvelle_tentative_dans() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_Connexion_pare_feu_ne_bloque_pas"
    Public Function Traduction_Erreur_Connexion_pare_feu_ne_bloque_pas() As String
        ' A complete message that names the firewall as the thing to check when the update server
        ' cannot be reached.
        Return "Connexion au serveur de mise à jour impossible : vérifiez que le pare-feu ne la bloque pas"
    End Function
#End Region

#Region "Traduction_Erreur_Plus_autorise_faire_MAJ"
    Public Function Traduction_Erreur_Plus_autorise_faire_MAJ() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_Re_telecharger"
    Public Function Traduction_Erreur_Re_telecharger() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_telecharger"
    Public Function Traduction_Erreur_telecharger() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_MAJ_Dernière_version_Egale"
    Public Function Traduction_MAJ_Dernière_version_Egale(ByVal code_maj As String) As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_MAJ_Dernière_version_Differente"
    Public Function Traduction_MAJ_Dernière_version_Differente(ByVal code_maj As String) As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_MAJ_Dernière_version_Pas_InfoVersion"
    Public Function Traduction_MAJ_Dernière_version_Pas_InfoVersion(ByVal code_maj As String) As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Données_en_cours_de_téléchargement"
    Public Function Traduction_Données_en_cours_de_téléchargement() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Mise_à_jour_terminée_avec_succès"
    Public Function Traduction_Mise_à_jour_terminée_avec_succès() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Du_Reseau"
    Public Function Traduction_Du_Reseau() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_LCIEL_Mise_à_jour"
    Public Function Traduction_LCIEL_Mise_à_jour() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_MAJ_relancer"
    Public Function Traduction_Erreur_MAJ_relancer() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_MAJ_retelecharger"
    Public Function Traduction_Erreur_MAJ_retelecharger() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Erreur_MAJ_retelecharger_avc_liste_erreurs"
    Public Function Traduction_Erreur_MAJ_retelecharger_avc_liste_erreurs(ByVal liste_des_erreurs As String) As String
        Return Nothing
    End Function


#End Region

#Region "Traduction_Installer"
    Public Function Traduction_Installer() As String
        Return Nothing
    End Function
#End Region

#Region "Traduction_Veuillez_patienter"
    Public Function Traduction_Veuillez_patienter() As String
        Return Nothing
    End Function
#End Region
End Module
End Namespace
