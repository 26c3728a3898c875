' Provides one function for each user-facing label or message used by the client-management grid,
' its context menu and the exchange-zone features, each returning a String. Every function here
' returns Nothing. When that is concatenated with the & operator it behaves as an empty string,
' but calling a string method on it throws NullReferenceException. The functions take no shared
' state, so they can be called in any order and from any caller in the assembly.
Namespace Torlavo.lib.gestion_co
Module Mdl_Traduction

#Region "MODULE DE TRADUCTION"

    ''' <summary>
    ''' Friend, like most functions here, so only code in the same assembly can call it.
    ''' </summary>
    Friend Function Traduction_Taille() As String

        Return Nothing

    End Function

    Friend Function Traduction_Reessayer() As String

        Return Nothing

    End Function

    Friend Function Traduction_Etat() As String

        Return Nothing

    End Function

    Friend Function Traduction_Ignorer() As String

        Return Nothing

    End Function

    Friend Function Traduction_TOTAL() As String

        Return Nothing

    End Function

    Friend Function Traduction_Devis() As String

        Return Nothing

    End Function

    Friend Function Traduction_ZoneEchangeWeb() As String

        Return Nothing

    End Function

    Friend Function Traduction_ZoneEchange() As String

        Return Nothing

    End Function

    Friend Function Traduction_internet_non_accessible() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The mode_torlavoWEB flag does not change the result. Both modes give Nothing.
    ''' </summary>
    Friend Function Traduction_Auncun_fichier_zone_echange(mode_torlavoWEB As Boolean) As String

        Return Nothing

    End Function

    Friend Function Traduction_Ouvrir_dossier_terrain() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing, just like the non-x64 variant above, so the two menu captions cannot be
    ''' told apart.
    ''' </summary>
    Friend Function Traduction_Ouvrir_dossier_terrain_x64() As String

        Return Nothing

    End Function

    Friend Function Traduction_Editer_ordre_de_mission() As String

        Return Nothing

    End Function

    Friend Function Traduction_Impression_Dossier() As String

        Return Nothing

    End Function

    Friend Function Traduction_voir_Dossier() As String

        Return Nothing

    End Function

    Friend Function Traduction_Analyser_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_Dossier_non_present_question_envoyer() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Public, unlike its neighbours, so code outside the assembly can call it. Titre_mission has
    ''' no effect on the Nothing it returns.
    ''' </summary>
    Public Function Traduction_Le_dossier_n_est_pas_present_sur_le_cloud(Titre_mission As String) As String

        Return Nothing

    End Function

    Friend Function Traduction_Administratif_a_traiter_Envoyer_sur_le_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_Administratif_a_traiter_Transferer_sur_le_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_Envoyer_sur_le_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_Recuperer_du_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_Transferer_sur_le_cloud() As String

        Return Nothing

    End Function

    Friend Function Traduction_ZE_service_technique() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing, the same as Traduction_ZoneEchange and Traduction_ZoneEchangeWeb.
    ''' </summary>
    Friend Function Traduction_Zone_echange_cloud() As String

        Return Nothing

    End Function

#End Region

End Module
End Namespace
