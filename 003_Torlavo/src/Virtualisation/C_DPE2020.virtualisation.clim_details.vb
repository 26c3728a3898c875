Namespace Virtualisation
''' <summary>
''' Holds the details of one air-conditioning system. As in the generator class, every value is
''' text, including the surface, SEER, installation year and check-box states. A check box is
''' therefore whatever string the writer stored, not a Boolean. Each property starts as Nothing.
''' There is no constructor or validation, so any combination of values can be set. The class has no
''' access modifier, so it is Friend.
''' </summary>
Class C_DPE2020_Clim_details
    Private _Cmb_Abonnements_clef_code_composant As String

    ''' <summary>
    ''' verif_icone
    ''' </summary>
    Public Property verif_icone As String

    ''' <summary>
    ''' TxtSurface
    ''' </summary>
    Public Property TxtSurface As String

    ''' <summary>
    ''' Chk_suface_auto
    ''' </summary>
    Public Property Chk_suface_auto As String

    ''' <summary>
    ''' Chk_collectif
    ''' </summary>
    Public Property Chk_collectif As String

    ''' <summary>
    ''' Cmb_libelle_composant
    ''' </summary>
    Public Property Cmb_libelle_composant As String

    ''' <summary>
    ''' Check_libelle_composant
    ''' </summary>
    Public Property Check_libelle_composant As String

    ''' <summary>
    ''' Energie
    ''' </summary>
    Public Property Energie As String

    ''' <summary>
    ''' Enum_type_energie_id
    ''' </summary>
    Public Property enum_type_energie_id As String

    ''' <summary>
    ''' suface_Data_pieces
    ''' </summary>
    Public Property suface_Data_pieces As String

    ''' <summary>
    ''' Cmb_Reseau_de_chaleur
    ''' </summary>
    Public Property Cmb_Reseau_de_chaleur As String

    ''' <summary>
    ''' Cmb_Reseau_de_chaleur_nom_donnee
    ''' </summary>
    Public Property Cmb_Reseau_de_chaleur_nom_donnee As String

    ''' <summary>
    ''' Cmb_Reseau_de_chaleur_identifiant_reseau
    ''' </summary>
    Public Property Cmb_Reseau_de_chaleur_identifiant_reseau As String

    ''' <summary>
    ''' Cmb_Reseau_de_chaleur_valeur
    ''' </summary>
    Public Property Cmb_Reseau_de_chaleur_valeur As String

    ''' <summary>
    ''' Cmb_annee_installation
    ''' </summary>
    Public Property Cmb_annee_installation As String

    ''' <summary>
    ''' Annee_Installation_estimee
    ''' </summary>
    Public Property Annee_Installation_estimee As String

    ''' <summary>
    ''' Cmb_Type_Chauffage
    ''' </summary>
    Public Property Cmb_Type_Chauffage As String

    ''' <summary>
    ''' Cmb_Type_Chauffage_nom_donnee
    ''' </summary>
    Public Property Cmb_Type_Chauffage_nom_donnee As String

    ''' <summary>
    ''' Cmb_Type_Chauffage_energie
    ''' </summary>
    Public Property Cmb_Type_Chauffage_energie As String

    ''' <summary>
    ''' Check_Txt_Descriptif_Manuel
    ''' </summary>
    Public Property Check_Txt_Descriptif_Manuel As String

    ''' <summary>
    ''' Txt_Descriptif_ADEME
    ''' </summary>
    Public Property Txt_Descriptif_ADEME As String

    ''' <summary>
    ''' Txt_SEER
    ''' </summary>
    Public Property Txt_SEER As String

    ''' <summary>
    ''' data_fiche_technique
    ''' </summary>
    Public Property data_fiche_technique As String
End Class

End Namespace
