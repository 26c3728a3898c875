Namespace Param
Module Mdl_Import_Export_parametres


    Public Sub Tester_MAJ_Importer_parametres_sur_internet(Optional wait_fin As Boolean = True)

    End Sub

    Friend Sub Tester_MAJ_Importer_parametres_sur_internet_tr()

    End Sub

    ''' <summary>
    ''' Returns True for every flag combination, so a caller testing the result can never take its
    ''' failure branch.
    ''' </summary>
    Public Function Importer_parametres_sur_internet(ByVal teste_uniquement_si_modification As Boolean, ByVal Mode_silence As Boolean, _Automatique As Boolean) As Boolean
        Return True

    End Function

    ''' <summary>
    ''' As with the other import entry points, the result is always True, whatever path or type is
    ''' passed.
    ''' </summary>
    Friend Function Importer_parametres_tr(ByVal Chemin_fichier_parametre As String, ByVal type_import_parametres_txt As String, _Automatique As Boolean) As Boolean
        Return True
    End Function

    Public Function Importer_parametres_tr_silence(ByVal Chemin_fichier_parametre As String, ByVal _Type_importation As Param.C_Parametres_Importation) As Boolean
        Return True
    End Function

    Private Function Importer_parametres_tr_lancement(ByVal repertroire_exportation_parametres As String, ByVal _Type_importation As Param.C_Parametres_Importation) As Boolean
        Return True
    End Function

    Friend Sub Creation_Fichier_parametres_LD(ByVal Rep_Base_donnees_centrales As String, ByVal Chemin_fichier_destination As String, ByVal pas_modele_piece_ERNT As Boolean)

    End Sub

    ''' <summary>
    ''' Always returns True; the three optional flags default to False when omitted.
    ''' </summary>
    Public Function Envoyer_parametres_LD_Sur_internet(ByVal pas_modele_piece_ERNT As Boolean, ByVal Mode_Reduit As Boolean, ByVal Pas_de_message As Boolean, Optional Pas_en_tread As Boolean = False, Optional LancementDirectSansHTTPSTransfert As Boolean = False, Optional ModeCloud As Boolean = False) As Boolean
        Return True
    End Function

    Friend Sub Envoyer_parametres_Cerificat_LD_Sur_internet(_fichier_certificat As String)

    End Sub

End Module
End Namespace
