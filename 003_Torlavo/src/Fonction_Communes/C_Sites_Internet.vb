Namespace Fonction_Communes
''' <summary>
''' These shared fields are set once, when the class is first used; assigning one later changes it
''' for the whole application.
''' </summary>
Friend Class C_Sites_Internet
    ''' <summary>
    ''' Renvoi le lien du site internet utilisé pour la mise à jour du logiciel.
    ''' </summary>
    Public Shared Function General_Lien_site_internet_MAJ(_type_logiciel As String) As String
        Return Nothing
    End Function

    ' les sites internet ci-dessous sont plus utilisés pour les MAJ, mais pour d'autres manipulations 

    Public Shared General_Lien_site_telechargement As String = ""

    ''' <summary>
    ''' The Replace turns every "|" into ",", and it runs only once, as the field is initialised.
    ''' </summary>
    Public Shared General_Lien_site_download As String = "".Replace("|", ",")

    Public Shared General_Lien_site_gestion_torlavo_new As String = "".Replace("|", ",")

    Public Shared Function General_Lien_site_gestion_torlavo_dev() As String
        Return Nothing
    End Function

    Public Shared General_Lien_site_internet_zone_echange As String = "".Replace("|", ",")

    Public Shared Function General_Lien_site_gestion_dpe_dev() As String
        Return Nothing
    End Function

    Public Shared Function General_Lien_site_gestion_laboamiante() As String
        Return Nothing
    End Function

    Public Shared General_Lien_site_gestion_dpe As String = ""

    Public Shared General_Lien_site_RENSANOR_V2_base As String = "" 'Pour verification du mot de passe lors de l'activation sur le nouveau portail

End Class
End Namespace
