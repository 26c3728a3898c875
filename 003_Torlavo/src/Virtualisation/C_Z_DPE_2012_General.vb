Namespace Virtualisation
''' <summary>
''' Declared Friend, so only code in this assembly can see it. Every field except pas_de_calcul_ch
''' is declared As String, including flags, counts, indexes and surfaces. Callers therefore parse
''' numbers and checkbox states themselves and must cope with text that does not convert.
''' </summary>
Friend Class C_Z_DPE_2012_General

    ''' <summary>
    ''' Shared and Public, so there is one value for the whole application rather than one per
    ''' record. An assignment anywhere changes what every instance and caller reads. It starts as an
    ''' empty string, not Nothing, so reads made before any assignment get a zero-length string
    ''' instead of a null reference.
    ''' </summary>
    Public Shared Table_Z_DPE_General_2012 As String = ""

    ''' <summary>
    ''' Holds the general section of one DPE 2012 record as a flat set of public members, but every
    ''' instance property discards what is assigned and returns a fixed value: each String property
    ''' yields Nothing and pas_de_calcul_ch yields True. The two functions, Cmb_Type_Batiment and
    ''' Cmb_Type_transaction, also return Nothing. The Shared Table_Z_DPE_General_2012 field is the
    ''' only public member that hands back what was last assigned to it, and all callers see that
    ''' same value. No member calls or depends on another, so no call order is required, and
    ''' creating or discarding an instance has no effect on other instances.
    ''' </summary>
    Private _pas_de_calcul_ch As Boolean
    ''' <summary>
    ''' Each property has a backing field named after it with a leading underscore. VB treats an
    ''' auto-implemented property Foo as declaring a hidden _Foo, so turning any of these expanded
    ''' properties into an auto-implemented one would clash with the existing field of the same
    ''' name.
    ''' </summary>
    Private _Cmb_Activite As String
    Private _Cmb_Activite_ADEME As String
    Private _erreur_sur_le_dpe As String
    ''' <summary>
    ''' This field and the matching property keep a combo index as text. Converting it with
    ''' Integer.TryParse turns "2" into 2. On Nothing, TryParse returns False and sets the result to
    ''' 0, which looks like the first entry unless the return value is checked.
    ''' </summary>
    Private _Cmb_Type_Batiment_SelectedIndex As String
    Private _Cmb_Type_Batiment_detail As String
    Private _TxtSurfaceHabitable As String
    Private _TxtHauteurMoyenSousPlafond As String
    Private _CmbDepartement_index As String
    Private _CmbAltitude As String
    Private _Cmb_annee_construction_nom_donnee As String
    Private _TXT_annee_construction As String
    Private _chk_presence_cheminee As String
    Private _Cmb_Ventillation_id_donnee As String
    Private _Cmb_Nb_niveau As String
    Private _Cmb_DPE_Config_ECS_txt As String
    Private _Cmb_DPE_Config_CH_txt As String
    Private _Cmb_inertie_txt As String
    Private _Cmb_Type_Transaction_index As String
    Private _chk_methode_Facture As String
    Private _chk_methode_Facture_chauffage As String
    Private _chk_methode_Facture_ecs As String
    Private _chk_methode_Facture_clim As String
    Private _cbLogementRepresentatif As String
    Private _chk_Facture_non_valides As String
    Private _cmbFactureRaison As String
    Private _txtValEnergie As String
    Private _txtValCout_Total As String
    Private _txtValCo2 As String
    Private _txtmodele_DPE As String
    Private _methode_calcul As String
    Private _txtLettreCo2 As String
    Private _txtLettreEnergie As String
    ''' <summary>
    ''' The six _ERE fields match the unsuffixed result fields one for one by name (_txtValEnergie
    ''' and _txtValEnergie_ERE, _txtLettreCo2 and _txtLettreCo2_ERE, and so on). The pairing exists
    ''' only in the names: nothing in the class copies or compares values between the two sets.
    ''' </summary>
    Private _txtValCout_Total_ERE As String
    Private _txtValEnergie_ERE As String
    Private _txtValCo2_ERE As String
    Private _txtLettreCo2_ERE As String
    Private _txtLettreEnergie_ERE As String
    Private _Chk_tertiaire_batiment_entier As String
    Private _Chk_tertiaire_batiment_partie As String
    Private _Txt_tertiaire_batiment_partie As String
    Private _Txt_tertiaire_S_Utile As String
    Private _Chk_tertiaire_facture_energie As String
    Private _Radio_Picture_Perfo_Maison_Schema As String
    Private _CmbAltitude_valeur As String
    Private _Cmb_entretien As String
    Private _TxtConstatations_diverses As String
    Private _Cmb_Nb_appartement As String
    Private _Chk_chemin_sans_trappe As String
    Private _Cmb_DPE_Config_Clim_nom_donnee As String
    Private _Cmb_Type_Batiment_nom_donnee As String
    Private _Cmb_Type_Batiment_type As String
    Private _Cmb_Type_Transaction_nom_donnee As String
    Private _Cmb_Ventillation_nom_donnee As String
    Private _Annees_tarif_des_energies As String
    Private _DPE_Quantite_energier_renouvellable As String
    Private _DPE_Quantite_energier_renouvellable_indeterminee As String
    Private _CmbDepartement_nom_donnee As String
    Private _chk_non_chauffe As String
    Private _Tarif_Cout_abonnement As String
    Private _Tarif_Cout_abonnement_individuel As String
    Private _Tarif_Cout_abonnement_ERE As String
    Private _Tarif_Cout_abonnement_individuel_ERE As String
    Private _Tarif_Cout_abonnement_reel As String
    Private _Tarif_Cout_abonnement_reel_individuel As String
    Private _Annees_des_factures_constatees As String
    Private _Tableau_resultat_codee As String
    Private _Check_mode_DPE_plus_actif As String
    Private _Check_mode_DPE_plus_3CLModifiee As String
    Private _Cmb_jours_absence_ete As String
    Private _Cmb_jours_absence_hivers As String
    Private _Cmb_Chauffage_dpe_plus As String
    Private _Cmb_ECS_dpe_plus As String
    Private _Cmb_Clim_dpe_plus As String

    ''' <summary>
    ''' The properties for this group, from Cmb_T_confort to TxtConstatations_diverses2, are
    ''' declared in the same order as these fields. That makes it easy to check one list against the
    ''' other when adding a member.
    ''' </summary>
    Private _Cmb_T_confort As String
    Private _Cmb_T_reduit As String
    Private _Cmb_nb_heure_reduit As String
    Private _Cmb_Nb_occupant As String
    Private _Cmb_equipement_ecs As String
    Private _Cmb_exposition_bien_clim As String
    Private _Txt_Constatations_conso_reelle_pr_3cl As String
    Private _TxtConstatations_diverses2 As String


    ''' <summary>
    ''' Txt_num_ademe and Txt_num_ademe2 are separate members. Assigning one leaves the other
    ''' unchanged, and both properties read back as Nothing.
    ''' </summary>
    Private _Txt_num_ademe As String
    Private _Txt_num_ademe2 As String
    Private _Txt_XML_envoye As String
    Private _Txt_XML_envoye_tag As String
    Private _Txt_PDF_Envoye As String
    Private _Txt_historique_ADEME_XML As String
    Private _Txt_historique_ADEME_envoie_XML As String
    Private _Txt_historique_ADEME_envoie_PDF As String
    Private _Txt_historique_ADEME_details As String

    Private _commentaires_Ouvtrants As String
    Private _commentaires_Ponts As String
    Private _commentaires_Planchers As String
    Private _commentaires_Plafonds As String
    Private _commentaires_Murs As String
    Private _commentaires_ENRs As String
    Private _commentaires_ECSs As String
    Private _commentaires_Clims As String
    Private _commentaires_Chauffages As String

    Private _Txt_commentaires_environnement As String
    ''' <summary>
    ''' The picture fields run NO, SE, NE, SO, while the orientation fields further down run NO, NE,
    ''' SE, SO. Pair a picture with its orientation by suffix, not by position in the list.
    ''' </summary>
    Private _PictureFacade_NO As String
    Private _PictureFacade_SE As String
    Private _PictureFacade_NE As String
    Private _PictureFacade_SO As String
    Private _PictureEnv_NO As String
    Private _PictureEnv_SE As String
    Private _PictureEnv_NE As String
    Private _PictureEnv_SO As String
    Private _Cmb_T_clim As String
    Private _Cmb_facade_orientation_NO As String
    Private _Cmb_facade_orientation_NE As String
    Private _Cmb_facade_orientation_SE As String
    Private _Cmb_facade_orientation_SO As String
    Private _Cmb_env_orientation_NO As String
    Private _Cmb_env_orientation_NE As String
    Private _Cmb_env_orientation_SE As String
    Private _Cmb_env_orientation_SO As String
    Private _ventillation_Descriptions_fiche_technique As String
    Private _ventillation_XML As String
    Private _Version_logiciel As String
    Private _dpe_vierge As String
    ''' <summary>
    ''' The properties declare Ville_XML ahead of XML_Sauvagarde_stat, which is not the field order.
    ''' Renaming either Sauvagarde member means renaming its field and property together so that the
    ''' underscore pairing still holds.
    ''' </summary>
    Private _XML_Sauvagarde_stat As String
    Private _Ville_XML As String
    Private _XML_Sauvagarde_stat_ERE As String
    Private _Txt_Cmb_Chauffage_dpe_plus As String
    Private _Txt_Cmb_ECS_dpe_plus As String
    Private _Txt_Cmb_Clim_dpe_plus As String
    Private _Txt_surface_chauffee_logement As String
    Private _Chk_Logement_chauffe_non_uniforme As String
    Private _Chk_DPE_Mention As String
    Private _Txt_Numero_Affaire As String
    Private _Nb_Recommandations As String


    ''' <summary>
    ''' This function returns Nothing on every call. Reading any member of the result raises
    ''' NullReferenceException, so callers must test the result with IsNot Nothing before using it.
    ''' </summary>
    Public Function Cmb_Type_Batiment() As C_DPE_Habitation
        Return Nothing
    End Function
    ''' <summary>
    ''' VB identifiers ignore case, so this function would collide with any member added under the
    ''' name Cmb_Type_Transaction. Like Cmb_Type_Batiment, it returns Nothing on every call.
    ''' </summary>
    Public Function Cmb_Type_transaction() As C_DPE_Type_transaction
        Return Nothing
    End Function

    ''' <summary>
    ''' The constructor takes no arguments and runs no statements. A new instance therefore has all
    ''' String fields set to Nothing and _pas_de_calcul_ch set to False, and the Shared table name
    ''' is left as it was.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The getter returns Nothing and the setter discards its value. After obj.erreur_sur_le_dpe =
    ''' "x", a read gives Nothing. In VB, Nothing = "" is True and String.IsNullOrEmpty returns
    ''' True, but calling .Length on the result throws.
    ''' </summary>
    Public Property erreur_sur_le_dpe As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Reads as True whatever was assigned: after setting False, a read still gives True. A caller
    ''' that branches on this flag therefore always takes the True branch, while _pas_de_calcul_ch
    ''' stays at its default of False.
    ''' </summary>
    Public Property pas_de_calcul_ch As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Cmb_Activite and Cmb_Activite_ADEME both read back as Nothing. VB string equality treats
    ''' Nothing = Nothing as True, so comparing the two always reports them equal.
    ''' </summary>
    Public Property Cmb_Activite As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Activite_ADEME As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' An index kept as text. Integer.TryParse("0", i) and Integer.TryParse(Nothing, i) both leave
    ''' i at 0, but only the first returns True, so the return value, not i, tells a real selection
    ''' apart from no value.
    ''' </summary>
    Public Property Cmb_Type_Batiment_SelectedIndex As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Type_Batiment_detail As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Double.Parse throws ArgumentNullException on the Nothing this getter returns, while
    ''' Double.TryParse returns False with 0. The current culture decides whether "85,5" or "85.5"
    ''' is the accepted decimal form.
    ''' </summary>
    Public Property TxtSurfaceHabitable As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Deriving a volume needs this value and TxtSurfaceHabitable parsed separately. For example,
    ''' "2.5" times "80" gives 200. With both reading as Nothing, TryParse gives 0 and 0, so the
    ''' product is 0 rather than an error.
    ''' </summary>
    Public Property TxtHauteurMoyenSousPlafond As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' CmbDepartement_index and CmbDepartement_nom_donnee are independent members. Setting one does
    ''' not update the other, so they can disagree.
    ''' </summary>
    Public Property CmbDepartement_index As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' CmbAltitude and CmbAltitude_valeur are separate properties with no link between them. Code
    ''' that needs both must set both.
    ''' </summary>
    Public Property CmbAltitude As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_annee_construction_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' TXT_annee_construction and Cmb_annee_construction_nom_donnee are distinct members. Assigning
    ''' a year to one does not fill the other.
    ''' </summary>
    Public Property TXT_annee_construction As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' A checkbox state kept as text. Boolean.TryParse accepts "True" and "False" in any letter
    ''' case but rejects "1" and "0". On Nothing it returns False and gives False, which reads the
    ''' same as an unchecked box.
    ''' </summary>
    Public Property chk_presence_cheminee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Ventillation_id_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Nb_niveau As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_DPE_Config_ECS_txt As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_DPE_Config_CH_txt As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_inertie_txt As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Type_Transaction_index As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' chk_methode_Facture and its _chauffage, _ecs and _clim variants are four independent
    ''' properties. Setting the general one does not set the three specific ones, and all four read
    ''' back as Nothing.
    ''' </summary>
    Public Property chk_methode_Facture As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property chk_methode_Facture_chauffage As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property chk_methode_Facture_ecs As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property chk_methode_Facture_clim As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property cbLogementRepresentatif As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property chk_Facture_non_valides As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property cmbFactureRaison As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' With the VB &amp; operator, Nothing behaves as an empty string, so "Energie: " &amp;
    ''' txtValEnergie gives "Energie: " without an exception. Calling a method such as .Trim() on
    ''' the result throws instead.
    ''' </summary>
    Public Property txtValEnergie As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtValCout_Total As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' This property is declared ahead of txtValCo2, although its field sits with the other _ERE
    ''' fields. Keep this in mind when matching properties to fields by position.
    ''' </summary>
    Public Property txtValCout_Total_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtValCo2 As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtmodele_DPE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property methode_calcul As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' A single class letter kept as a String. Reading .Chars(0) or indexing (0) on the Nothing
    ''' returned here throws NullReferenceException, whereas Left(txtLettreCo2, 1) returns an empty
    ''' string.
    ''' </summary>
    Public Property txtLettreCo2 As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtLettreEnergie As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtValEnergie_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtValCo2_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtLettreCo2_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property txtLettreEnergie_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Chk_tertiaire_batiment_entier and Chk_tertiaire_batiment_partie are separate flags. The
    ''' class does not keep them mutually exclusive, so both can be set, and both always read back
    ''' as Nothing.
    ''' </summary>
    Public Property Chk_tertiaire_batiment_entier As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Chk_tertiaire_batiment_partie As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' This partie text is independent of the Chk_tertiaire_batiment_partie flag above. Setting the
    ''' flag does not require or change this value.
    ''' </summary>
    Public Property Txt_tertiaire_batiment_partie As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_tertiaire_S_Utile As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Chk_tertiaire_facture_energie As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Radio_Picture_Perfo_Maison_Schema As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property CmbAltitude_valeur As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_entretien As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' TxtConstatations_diverses and TxtConstatations_diverses2 are two separate free-text members.
    ''' Text written to one does not appear in the other.
    ''' </summary>
    Public Property TxtConstatations_diverses As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' A count kept as text. Integer.TryParse("12", n) gives n = 12. A value such as "12 " with
    ''' spaces converts by default, while "douze" returns False with 0.
    ''' </summary>
    Public Property Cmb_Nb_appartement As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Chk_chemin_sans_trappe As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_DPE_Config_Clim_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Type_Batiment_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Type_Batiment_type As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Type_Transaction_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Ventillation_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Annees_tarif_des_energies As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' The quantity and its _indeterminee companion are separate properties. Nothing in the class
    ''' stops a quantity being present while the indeterminate flag is also set.
    ''' </summary>
    Public Property DPE_Quantite_energier_renouvellable As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property DPE_Quantite_energier_renouvellable_indeterminee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property CmbDepartement_nom_donnee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property chk_non_chauffe As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Six subscription-cost properties follow: the base one, _individuel, _ERE, _individuel_ERE,
    ''' _reel and _reel_individuel. Each stands alone, and Decimal.TryParse on any of them as
    ''' returned gives False and 0.
    ''' </summary>
    Public Property Tarif_Cout_abonnement As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Tarif_Cout_abonnement_individuel As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Tarif_Cout_abonnement_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Tarif_Cout_abonnement_individuel_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Tarif_Cout_abonnement_reel As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Tarif_Cout_abonnement_reel_individuel As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Annees_des_factures_constatees As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Whatever encoding the name suggests, the class stores no structure here. It is a plain
    ''' String and reads back as Nothing.
    ''' </summary>
    Public Property Tableau_resultat_codee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Check_mode_DPE_plus_actif and Check_mode_DPE_plus_3CLModifiee are independent flags. The
    ''' class does not make the second depend on the first being set.
    ''' </summary>
    Public Property Check_mode_DPE_plus_actif As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Check_mode_DPE_plus_3CLModifiee As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Summer and winter absence days are separate texts. For example, "14" and "30" parse to 14
    ''' and 30 for a yearly total of 44. Reading Nothing from both gives a total of 0 after
    ''' TryParse.
    ''' </summary>
    Public Property Cmb_jours_absence_ete As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_jours_absence_hivers As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Chauffage_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_ECS_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_Clim_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Comparing two temperatures needs this value and Cmb_T_reduit parsed separately. For example,
    ''' "19" and "16" give a difference of 3. Since both read as Nothing, TryParse yields 0 and 0,
    ''' which gives a difference of 0.
    ''' </summary>
    Public Property Cmb_T_confort As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_T_reduit As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_nb_heure_reduit As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' The occupant count is text. Dividing by its parsed value must guard against 0, which is the
    ''' value TryParse gives for the Nothing returned here.
    ''' </summary>
    Public Property Cmb_Nb_occupant As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_equipement_ecs As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_exposition_bien_clim As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_Constatations_conso_reelle_pr_3cl As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property TxtConstatations_diverses2 As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_num_ademe As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_num_ademe2 As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Txt_XML_envoye and Txt_XML_envoye_tag are distinct members. Writing one leaves the tag or
    ''' the content unchanged, and both read back as Nothing.
    ''' </summary>
    Public Property Txt_XML_envoye As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_XML_envoye_tag As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_PDF_Envoye As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' The four Txt_historique_ADEME properties are independent strings. The class does not append
    ''' to them or keep any history, because each setter ignores its value.
    ''' </summary>
    Public Property Txt_historique_ADEME_XML As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_historique_ADEME_envoie_XML As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_historique_ADEME_envoie_PDF As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_historique_ADEME_details As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' The spelling Ouvtrants is part of the public member name. Callers bind to it as written, so
    ''' renaming it means updating every reference.
    ''' </summary>
    Public Property commentaires_Ouvtrants As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Ponts As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Planchers As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Plafonds As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Murs As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_ENRs As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_ECSs As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Clims As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property commentaires_Chauffages As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Environment comments are kept apart from the nine commentaires_ properties above. All ten
    ''' are plain strings with no shared storage.
    ''' </summary>
    Public Property Txt_commentaires_environnement As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Picture properties are strings, not images, and read back as Nothing. Passing that result to
    ''' a file or image API that requires a path raises an argument exception there.
    ''' </summary>
    Public Property PictureFacade_NO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureFacade_SE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureFacade_NE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureFacade_SO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureEnv_NO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureEnv_SE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureEnv_NE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property PictureEnv_SO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_T_clim As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Orientation properties are declared NO, NE, SE, SO, while the picture properties above are
    ''' declared NO, SE, NE, SO. Pair them by suffix.
    ''' </summary>
    Public Property Cmb_facade_orientation_NO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_facade_orientation_NE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_facade_orientation_SE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_facade_orientation_SO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_env_orientation_NO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_env_orientation_NE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_env_orientation_SE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Cmb_env_orientation_SO As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' ventillation_Descriptions_fiche_technique and ventillation_XML are separate strings. Nothing
    ''' here builds one from the other.
    ''' </summary>
    Public Property ventillation_Descriptions_fiche_technique As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property ventillation_XML As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Reads as Nothing whatever was written. A version check using String.IsNullOrEmpty therefore
    ''' always sees an empty value.
    ''' </summary>
    Public Property Version_logiciel As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property dpe_vierge As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Ville_XML As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' XML_Sauvagarde_stat and XML_Sauvagarde_stat_ERE pair only by name. Neither setter stores its
    ''' value, so both read back as Nothing.
    ''' </summary>
    Public Property XML_Sauvagarde_stat As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property XML_Sauvagarde_stat_ERE As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_Cmb_Chauffage_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_Cmb_ECS_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_Cmb_Clim_dpe_plus As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' This heated surface is separate from TxtSurfaceHabitable. A ratio of the two, for example
    ''' "60" over "80" giving 0.75, needs both parsed, and dividing the 0 that TryParse gives for
    ''' Nothing by 0 in Double arithmetic yields NaN rather than an exception.
    ''' </summary>
    Public Property Txt_surface_chauffee_logement As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Chk_Logement_chauffe_non_uniforme As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Chk_DPE_Mention As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Txt_Numero_Affaire As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' A count kept as text. Integer.TryParse("", n) and Integer.TryParse(Nothing, n) both return
    ''' False with n = 0, so a loop bounded by n runs no times.
    ''' </summary>
    Public Property Nb_Recommandations As String
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

End Class
End Namespace
