Namespace Virtualisation
''' <summary>
''' Holds the details of one heating or hot-water generator for the virtual copy of a diagnosis.
''' Every property is a String auto-property, so each one starts as Nothing and stays Nothing until
''' it is assigned. Code that reads these values must handle Nothing as well as an empty string.
''' Nothing here parses or checks a value: years, counts, COP, power and efficiency figures are all
''' kept as text. Whoever reads them must convert them, and the result depends on the culture used
''' for parsing. The class has no access modifier, so it is Friend and visible only inside its
''' assembly.
''' </summary>
Class C_DPE2020_Chauffage_details_Generateur

    ''' <summary>
    ''' Enum_type_generateur_ECS_id
    ''' </summary>
    Public Property enum_type_generateur_ecs_id As String

    ''' <summary>
    ''' Enum_type_generateur_CH_id
    ''' </summary>
    Public Property enum_type_generateur_ch_id As String

    ''' <summary>
    ''' Type_generateur_nom
    ''' </summary>
    Public Property type_generateur_nom As String

    ''' <summary>
    ''' Enum_type_energie_id
    ''' </summary>
    Public Property enum_type_energie_id As String

    ''' <summary>
    ''' Energie_nom
    ''' </summary>
    Public Property energie_nom As String

    ''' <summary>
    ''' Regulation_T_fonctionnement
    ''' </summary>
    Public Property regulation_T_fonctionnement As String

    ''' <summary>
    ''' Ventillateur_combustion
    ''' </summary>
    Public Property ventillateur_combustion As String

    ''' <summary>
    ''' Ventouse
    ''' </summary>
    Public Property ventouse As String

    ''' <summary>
    ''' Chaudiere_murale
    ''' </summary>
    Public Property chaudiere_murale As String

    ''' <summary>
    ''' Veilleuse_presente
    ''' </summary>
    Public Property veilleuse_presente As String

    ''' <summary>
    ''' Cop_manuelle
    ''' </summary>
    Public Property cop_manuelle As String

    ''' <summary>
    ''' Cop_ECS_manuelle
    ''' </summary>
    Public Property cop_ECS_manuelle As String

    ''' <summary>
    ''' Pn_manuelle
    ''' </summary>
    Public Property pn_manuelle As String

    ''' <summary>
    ''' RSU_Sous_Station_Isole
    ''' </summary>
    Public Property RSU_Sous_Station_Isole As String

    ''' <summary>
    ''' Nb_radiateurs_gaz
    ''' </summary>
    Public Property nb_radiateurs_gaz As String

    ''' <summary>
    ''' Generateur_hors_vol_hab
    ''' </summary>
    Public Property generateur_hors_vol_hab As String

    ''' <summary>
    ''' Calcul_combustion
    ''' </summary>
    Public Property calcul_combustion As String

    ''' <summary>
    ''' Annee_installation
    ''' </summary>
    Public Property annee_installation As String

    ''' <summary>
    ''' Annee_Installation_estimee
    ''' </summary>
    Public Property Annee_Installation_estimee As String

    ''' <summary>
    ''' Is_performance_manuelle
    ''' </summary>
    Public Property Is_performance_manuelle As String

    ''' <summary>
    ''' Manuel_Pveil
    ''' </summary>
    Public Property Manuel_Pveil As String

    ''' <summary>
    ''' Manuel_Rpn
    ''' </summary>
    Public Property Manuel_Rpn As String

    ''' <summary>
    ''' Manuel_Rpint
    ''' </summary>
    Public Property Manuel_Rpint As String

    ''' <summary>
    ''' Manuel_Qp0
    ''' </summary>
    Public Property Manuel_Qp0 As String

    ''' <summary>
    ''' Cmb_comubustible_bois
    ''' </summary>
    Public Property Cmb_comubustible_bois As String

    ''' <summary>
    ''' Cmb_comubustible_GPL
    ''' </summary>
    Public Property Cmb_comubustible_GPL As String

    ''' <summary>
    ''' bdd_id_donnee
    ''' </summary>
    Public Property bdd_id_donnee As String

    ''' <summary>
    ''' bdd_is_reseau_chaleur
    ''' </summary>
    Public Property bdd_is_reseau_chaleur As String

    ''' <summary>
    ''' bdd_nom_donnee
    ''' </summary>
    Public Property bdd_nom_donnee As String

    ''' <summary>
    ''' Enum_type_emission_distribution_id
    ''' </summary>
    Public Property enum_type_emission_distribution_id As String

    ''' <summary>
    ''' Bdd_Distribution
    ''' </summary>
    Public Property bdd_distribution As String

    ''' <summary>
    ''' bdd_annee_min
    ''' </summary>
    Public Property bdd_annee_min As String

    ''' <summary>
    ''' bdd_annee_max
    ''' </summary>
    Public Property bdd_annee_max As String

    ''' <summary>
    ''' bdd_Energie
    ''' </summary>
    Public Property bdd_Energie As String

    ''' <summary>
    ''' xml_calcul
    ''' </summary>
    Public Property xml_calcul As String

End Class
End Namespace
