' Keeps the default column widths for three central-base grids as hyphen-separated strings and
' exposes two column dictionaries through properties, with private routines declared to initialise
' them. Because they are module members, all of these are shared across the application.
Imports RalsaLin.DAO

Namespace Virtualisation
Module M_Liste_Base_Centrale

#Region "Prop"
    'Largeurs par défaut des colonnes dans l'application Base Mission
    Public Largeur_colonnes_Base_mission As String = "540-100-100-150-200-200-200-200-200-120-80-200-240-120-120-120-100-100-150-110-110-200-80-65-50-50-60-70-200-60-105-140-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60"
    Public Largeur_colonnes_Base_factures As String = "80-100-100-150-200-300-250-250-250-400-50-65-50-50-60-65-200-50-120-100-100-140-60-60-60-60-60-60-60-60-60-60-70"
    ''' <summary>
    ''' This string repeats the Base_factures sequence after an extra leading 540, with seven
    ''' additional 400 values inserted after its tenth entry; for example, 80-100-100-150 becomes
    ''' 540-80-100-100-150.
    ''' </summary>
    Public Largeur_colonnes_Base_encaissement As String = "540-80-100-100-150-200-300-250-250-250-400-400-400-400-400-400-400-400-50-65-50-50-60-65-200-50-120-100-100-140-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-60-80"

    Private _liste_des_colonnes_base_centrale As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes)
    Public Property liste_des_colonnes_base_centrale As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes)
        Get
            ' The getter yields Nothing and the setter discards its value, so
            ' _liste_des_colonnes_base_centrale is neither read nor written through this property.
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes))
        End Set
    End Property

    Private _liste_des_colonnes_base_centrale_encaissement As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes)
    Public Property liste_des_colonnes_base_centrale_encaissement As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes)
        Get
            Return Nothing
        End Get
        Set(value As Dictionary(Of String, Torlavo.Fonction_Communes.C_Info_liste_colonnes))
        End Set
    End Property

#End Region

#Region "Fonctions/Sub communes à plusieurs classes"

#Region "Section de déclaration des colonnes par défaut"

    Private Sub Initialisetion_Variables_liste_colonnes()

    End Sub

    Private Sub Initialisetion_Variables_liste_colonnes_encaissement()

    End Sub

#End Region



#End Region
End Module
End Namespace
