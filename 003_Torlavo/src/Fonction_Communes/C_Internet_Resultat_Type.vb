' Three result codes, where only the connection error is negative (-1).
Namespace Fonction_Communes

#Region "Serveur Mise A jour"
    Enum C_Internet_Resultat_Type
        Telechargement_a_faire = 0
        MD5_ok_pas_de_telechargement = 1
        Erreur_connexion_page_MD5 = -1
    End Enum
#End Region
End Namespace
