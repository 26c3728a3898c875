Namespace Virtualisation

    ''' <summary>
    ''' Classe permettant la saisie des détails des dperditifs sur Les fenêtres
    ''' </summary>
    Class C_DPE2020_Fenetres_details


        ''' <summary>
        ''' Declared As Object, so the compiler checks nothing about what is stored here. Any member
        ''' used through it needs a cast or late binding and can only fail at run time. It stays
        ''' Nothing until assigned. As a public field rather than a property, it is not seen by
        ''' Windows Forms data binding, which works only through properties.
        ''' </summary>
        Public Class_C_Calcul As Object


        ''' <summary>
        ''' Indicatif permettant de montrer que l'un des composants du mur a certaines informations de renseignés, où qu'il a un usage prioritaire
        ''' </summary>
        Public Property verif_icone As String

        ''' <summary>
        ''' Like every value in this class, this is held as text. Nothing here checks that it parses
        ''' as a number, and an unset value stays Nothing.
        ''' </summary>
        Public Property Perimetre_individuel As String

        ''' <summary>
        ''' This is a separate property from TxtSurface. Assigning one never updates the other, so
        ''' any link between them has to be kept by the code that fills them.
        ''' </summary>
        Public Property TxtSurface_individuel As String


        ''' <summary>
        ''' The count is stored as text, so a value such as "3" must be parsed by the caller. No
        ''' range or sign is enforced here, so zero, negative or non-numeric input is kept as
        ''' entered.
        ''' </summary>
        Public Property TxtQuantite As String

        ''' <summary>
        ''' Valeur de périmétre utilisateur
        ''' Table t_perimetre
        ''' </summary>
        Public Property Perimetre_Valeur As String
        ''' <summary>
        ''' Valeur de la surface par l'utilisateur
        ''' </summary>
        Public Property TxtSurface As String

        ''' <summary>
        ''' Positionnement du mur dans la configuration
        ''' Table t_positionnement_enum
        ''' </summary>
        Public Property CmbPositionnement As String
        ''' <summary>
        ''' Identifiant du pont thermique renseigné
        '''  table t_pont_thermique
        ''' </summary>
        Public Property tv_pont_thermique_id As String
        ''' <summary>
        ''' Enumérateur du type de liaison
        '''  table enum_type_liaison
        ''' </summary>
        Public Property enum_type_liaison_id As String


        ''' <summary>
        ''' Retour d'isolant dans le Pont Thermique
        '''  Table t_pont_thermique
        ''' </summary>
        Public Property Chk_retour_isolant As String
        ''' <summary>
        ''' Indique l'information sur l'enumérateur d'inclinaison de la paroi
        '''  table t_inclinaison_enum
        ''' </summary>
        Public Property Option_inclinaison As String
        ''' <summary>
        '''Indique l'information sur l'enumérateur d'inclinaison de la paroi
        ''''  table t_inclinaison_horizontale_enum
        ''' </summary>
        Public Property Option_inclinaison_horizontale As String
        ''' <summary>
        ''' Indique l'identifiant de la configuration choisi par le logitiel pour affiner le calcul de surface mur si des constructions lui sont attenantes
        ''' Table t_configuration
        ''' </summary>
        Public Property Cmb_Fenetre_Configuration As String
        ''' <summary>
        ''' Indique l'identifiant de la configuration choisi par le logitiel pour affiner le calcul de surface mur si des constructions lui sont attenantes
        ''' Table t_configuration
        ''' </summary>
        Public Property Cmb_Fenetre_Configuration_bas As String
        ''' <summary>
        ''' Indique l'information sur l'enumérateur d'orientation
        ''' Table t_orientation_enum
        ''' </summary>
        Public Property Option_orientation As String
        ''' <summary>
        ''' Indique l'information sur l'enumérateur d'orientation
        ''' Table t_orientation_enum
        ''' </summary>
        Public Property Orientation As String
        ''' <summary>
        ''' Cette propriété indique le nom du type de construction
        ''' </summary>
        Public Property type_de_constrution_nom As String

        ''' <summary>
        ''' Cet enumerateur fournis la technologie de vitrage (simple, double, triple)
        ''' Table t_menuiserie_type_enum
        ''' </summary>
        Public Property Cmb_Fenetre_menuiseries_types As String
        ''' <summary>
        ''' This check-box state is a String, not a Boolean. Whoever reads it must use the same
        ''' representation as whoever wrote it.
        ''' </summary>
        Public Property Chk_dormant_large As String


        ''' <summary>
        ''' This is a String flag like Chk_dormant_large, with no type checking.
        ''' </summary>
        Public Property menuiserie_avec_joints As String

        ''' <summary>
        ''' This is a String flag. Nothing here ties it to the other frame flags.
        ''' </summary>
        Public Property Chk_double_fenetre As String


        ''' <summary>
        ''' Cet enumerateur fournis le matériau entre autre d'une menuiserie pvc,acier,alu,etc..
        ''' Table t_menuiserie_materiaux_enum
        ''' </summary>
        Public Property Cmb_Fenetre_menuiseries_materiaux As String

        ''' <summary>
        ''' Indique l'information sur l'enumérateur de vitrage de la fenetre
        ''' Table t_vitrage_enum
        ''' </summary>
        Public Property Cmb_Fenetre_Vitrage As String

        ''' <summary>
        ''' Indique l'information sur l'enumérateur de l'épaisseur de la fenetre
        ''' Table t_epaisseur_enum
        ''' </summary>
        Public Property cmb_Fenetre_Epaisseur As String


        ''' <summary>
        ''' Indique l'information sur l'enumérateur d'Argon de la fenetre
        ''' Table t_argon_enum
        ''' </summary>
        Public Property ChkArgon As String

        ''' <summary>
        ''' Enumerateur de la protection solaire extèrieur
        ''' Table t_protection_solaire_enum
        ''' </summary>
        Public Property Cmb_Fenetre_Protection_solaire As String

        ''' <summary>
        ''' Unlike the properties in the region below, this one has no _bas counterpart.
        ''' </summary>
        Public Property chk_protection_solaire_hors_fermeture As String
        ''' <summary>
        ''' ChkVir_bas mirrors this for the lower glazing. The two are independent properties, so
        ''' setting one never changes the other.
        ''' </summary>
        Public Property ChkVir As String

#Region "VITRAGE CONFIGURATION BAS -> TOUS LES CHAMPS DU HAUT SUR VITRAGE BAS CONFIGURATION (idem)"

        ''' <summary>
        ''' Cet enumerateur fournis la technologie de vitrage (simple, double, triple)
        ''' Table t_menuiserie_type_enum
        ''' </summary>
        Public Property Cmb_Fenetre_menuiseries_types_bas As String

        ''' <summary>
        ''' Cet enumerateur fournis le matériau entre autre d'une menuiserie pvc,acier,alu,etc..
        ''' Table t_menuiserie_materiaux_enum
        ''' </summary>
        Public Property Cmb_Fenetre_menuiseries_materiaux_bas As String

        ''' <summary>
        ''' Indique l'information sur l'enumérateur de vitrage de la fenetre
        ''' Table t_vitrage_enum
        ''' </summary>
        Public Property Cmb_Fenetre_Vitrage_bas As String

        ''' <summary>
        ''' Indique l'information sur l'enumérateur de l'épaisseur de la fenetre
        ''' Table t_epaisseur_enum
        ''' </summary>
        Public Property cmb_Fenetre_Epaisseur_bas As String


        ''' <summary>
        ''' Indique l'information sur l'enumérateur d'Argon de la fenetre
        ''' Table t_argon_enum
        ''' </summary>
        Public Property ChkArgon_bas As String

        ''' <summary>
        ''' Enumerateur de la protection solaire extèrieur
        ''' Table t_protection_solaire_enum
        ''' </summary>
        Public Property Cmb_Fenetre_Protection_solaire_bas As String


        ''' <summary>
        ''' Repeating the upper values down, as the region title describes, has to be done field by
        ''' field by the caller. Nothing in this class copies them.
        ''' </summary>
        Public Property ChkVir_bas As String

#End Region
        ''' <summary>
        ''' Cet enumerateur indique le masque proche de la fenetre
        ''' Table t_ombre_proche_enum
        ''' </summary>
        Public Property Cmb_Combo_masque_proche As String

        ''' <summary>
        ''' Valeur de la longueur du masque proche
        ''' </summary>
        Public Property Combo_masque_proche_longueur As String

        ''' <summary>
        ''' Cet enumerateur indique le masque lointain de la fenetre
        ''' Table t_ombre_lointaine_enum
        ''' </summary>
        Public Property Cmb_ImageCombo_obstacle_lointain As String

        ''' <summary>
        '''Valeur de masque lointain
        ''' </summary>
        Public Property Combo_obstacle_lointain_angle0 As String
        ''' <summary>
        '''Valeur de masque lointain
        ''' </summary>
        Public Property Combo_obstacle_lointain_angle1 As String
        ''' <summary>
        '''Valeur de masque lointain
        ''' </summary>
        Public Property Combo_obstacle_lointain_angle2 As String

        ''' <summary>
        ''' Valeur de masque lointain
        ''' </summary>
        Public Property Combo_obstacle_lointain_angle3 As String
        ''' <summary>
        ''' Valeur de masque lointain
        ''' </summary>
        Public Property Combo_obstacle_lointain_angle4 As String


        ''' <summary>
        ''' Zone permettant d'entner la valeur manuellement
        ''' </summary>
        Public Property TxtUManuel As String
        ''' <summary>
        ''' Zone permettant d'entner la valeur manuellement pour un composant placé en bas de la fenetre
        ''' </summary>
        Public Property TxtUManuel_bas As String
        ''' <summary>
        ''' Valeur de Sw renseigné manuellement
        ''' </summary>
        Public Property TxtSwManuel As String
        ''' <summary>
        ''' Valeur Ujn rensigné manuellement
        ''' </summary>
        Public Property TxtUjnManuel As String
        ''' <summary>
        ''' Valeur de sw renseigné manuellement
        ''' </summary>
        Public Property TxtSwManuel_bas As String
        ''' <summary>
        ''' reception du fichier xml avec les données du résultat du calcul
        ''' </summary>
        Public Property Calcul_Composant_xml As String

        ''' <summary>
        ''' valeur du Uc calculé du composant
        ''' </summary>
        Public Property U_calcule As String


        ''' <summary>
        ''' Valeur indiquant le libelle du composant permettant de designer le composant
        ''' </summary>
        Public Property Cmb_libelle_composant As String
        ''' <summary>
        ''' Permet de complexifier la donnée pour saisir un libellé du composant
        ''' </summary>
        Public Property Check_libelle_composant As String
        ''' <summary>
        ''' Valeur encoder par le logiciel détaillant le calcul de surface du composant
        ''' </summary>
        Public Property Detail_Calcul_surface As String

        ''' <summary>
        ''' Permet d'inscrire un composant qui n'est pas relié à un pont thermique non déterminé
        ''' </summary>
        Public Property Chk_fenetre_sans_pont_thermique As String

        ''' <summary>
        ''' This is a String flag. It is independent of Chk_soustraire_surface_data, and nothing
        ''' here keeps the two consistent.
        ''' </summary>
        Public Property Chk_soustraire_surface As String
        ''' <summary>
        ''' This is stored apart from the flag above, so clearing one leaves the other as it was.
        ''' </summary>
        Public Property Chk_soustraire_surface_data As String
        ''' <summary>
        ''' Propriété permettant de savoir si le composant est rentré manuellement
        ''' </summary>
        Public Property Check_Txt_Descriptif_Manuel As String

        ''' <summary>
        ''' Qualifie le fait que le composant a été calculé
        ''' </summary>
        Public Property b_calcule As String

        ''' <summary>
        ''' Propriété indiquant la présence d'une fiche technique
        ''' </summary>
        Public Property data_fiche_technique As String


        ''' <summary>
        ''' Propriété permettant de vérifier si l'Isolation est degenerée
        ''' </summary>
        Public Property Isolation_degradee As String
        ''' <summary>
        ''' Enumerateur qui récuperer les informations de l'isolation degradee
        ''' Table t_type_isolation_mauvais_etat
        ''' </summary>
        Public Property Cmb_Isolation_mauvais As String
        ''' <summary>
        ''' Propriété qui définit la surface finale du composant avec le prorata des constructions attenantes
        ''' </summary>
        Public Property SurfaceFinaleComposant As String

        ''' <summary>
        ''' Propriété permettant de spécifier que le composant actuel fait partie de l'échantillonage
        ''' Si le logiciel le spécifie, alors la fenetre n'a aucun impact dans le calcul, elle est extrapolée dans le calcul d'une typologie de paroi
        ''' </summary>
        Public Property Chk_echantillon_fenetre_non_vue_dans_l_echantillonage As String


    End Class
End Namespace
