' Holds one record's settings, inputs, results and attached texts as independent fields behind
' plain get/set properties, plus one shared string. Callers fill the object by assigning
' properties and read the values back later. No method here computes, validates or cross-checks
' anything, so every relationship between fields, such as an index and its matching name, or a
' value and its letter, must be kept up by the code that writes them. Apart from pas_de_calcul_ch,
' each value in this file is a String that starts as Nothing, so converting to numbers, flags or
' indexes happens in callers. The two typed functions return Nothing on every call.
Namespace Torlavo.Virtualisation
''' <summary>
''' Friend, so only code in the same assembly can create or read it. An instance has no links to
''' other objects, so two instances never affect each other, apart from the one shared field.
''' </summary>
Friend Class C_Z_DPE_2012_General
	
	''' <summary>
	''' Public, Shared and not ReadOnly: every instance and every caller sees the same single value,
	''' and an assignment anywhere in the assembly changes it for all later readers.
	''' </summary>
	Public Shared Table_Z_DPE_General_2012 As String
	''' <summary>
	''' The shared constructor runs once, before the type's first use, so a reader gets the assigned
	''' text rather than Nothing unless some code has reassigned the field since.
	''' </summary>
	Shared Sub new()
		Table_Z_DPE_General_2012 = "Table_Z_DPE_General_2012"
	end sub

    ''' <summary>
    ''' The only Boolean field in this file; it starts as False on a new instance, so a reader
    ''' cannot tell an explicit False from a value that was never set.
    ''' </summary>
    Private _pas_de_calcul_ch As Boolean
    ''' <summary>
    ''' This and the String fields below start as Nothing after construction, because the instance
    ''' constructor assigns nothing. Code that reads them must handle Nothing as well as an empty
    ''' string.
    ''' </summary>
    Private _Cmb_Activite As String
	Private _Cmb_Activite_ADEME As String
    Private _erreur_sur_le_dpe As String
    ''' <summary>
    ''' An index kept as text. With VB conversion, CInt(Nothing) gives 0, which looks like a real
    ''' first entry, while CInt("") throws, so a caller converting it should first test for Nothing
    ''' and for an empty string.
    ''' </summary>
    Private _Cmb_Type_Batiment_SelectedIndex As String
    ''' <summary>
    ''' Stored apart from the selected index, the name and the type of the building, so changing one
    ''' of these four leaves the other three as they were.
    ''' </summary>
    Private _Cmb_Type_Batiment_detail As String
    ''' <summary>
    ''' Surface and height are kept as typed text. Double.Parse("85,5") under the invariant culture
    ''' treats the comma as a group separator and gives 855, not 85.5, so callers must parse with
    ''' the culture the text was written in.
    ''' </summary>
    Private _TxtSurfaceHabitable As String
    Private _TxtHauteurMoyenSousPlafond As String
    ''' <summary>
    ''' Kept separately from CmbDepartement_nom_donnee; nothing here keeps the index and the name in
    ''' step, so whoever sets one must set the other.
    ''' </summary>
    Private _CmbDepartement_index As String
    ''' <summary>
    ''' A second altitude field, CmbAltitude_valeur, is stored independently; writing one does not
    ''' update the other.
    ''' </summary>
    Private _CmbAltitude As String
    ''' <summary>
    ''' The year held as a chosen entry name and the year held as free text are separate fields and
    ''' may disagree; this class does not check them against each other.
    ''' </summary>
    Private _Cmb_annee_construction_nom_donnee As String
    Private _TXT_annee_construction As String
    ''' <summary>
    ''' A checkbox state held as a String, not a Boolean, so the text used for checked and unchecked
    ''' is a convention shared by the callers that write and read it.
    ''' </summary>
    Private _chk_presence_cheminee As String
    ''' <summary>
    ''' The ventilation id kept here and Cmb_Ventillation_nom_donnee further down are separate
    ''' strings with no link between them.
    ''' </summary>
    Private _Cmb_Ventillation_id_donnee As String
    Private _Cmb_Nb_niveau As String

    ' Configuration de l'ECS (tank, micro accumulation...)
    Private _Cmb_DPE_Config_ECS_txt As String

    ' Configuration du chauffage (présence de ballon thermodynamique ...)
    Private _Cmb_DPE_Config_CH_txt As String

    ''' <summary>
    ''' Like the other Cmb_ fields, the text is stored exactly as it is assigned, with no check
    ''' against a list of allowed entries.
    ''' </summary>
    Private _Cmb_inertie_txt As String
    Private _Cmb_Type_Transaction_index As String
    ''' <summary>
    ''' A general invoice method flag, followed by one flag each for chauffage, ecs and clim. None
    ''' of the four is derived from the others, so all of them can be set to different values at the
    ''' same time.
    ''' </summary>
    Private _chk_methode_Facture As String
    Private _chk_methode_Facture_chauffage As String
    Private _chk_methode_Facture_ecs As String
    Private _chk_methode_Facture_clim As String
    ''' <summary>
    ''' Stored as text like the chk_ fields, even though the name suggests a yes/no choice.
    ''' </summary>
    Private _cbLogementRepresentatif As String
    Private _chk_Facture_non_valides As String
    ''' <summary>
    ''' Free text beside chk_Facture_non_valides; nothing requires it to be filled when that flag is
    ''' set, or cleared when it is not.
    ''' </summary>
    Private _cmbFactureRaison As String
    ''' <summary>
    ''' Result values and their letters are separate strings, so assigning txtValEnergie does not
    ''' recompute txtLettreEnergie; the writer must update both together, or a reader can see a
    ''' value and a letter that no longer match.
    ''' </summary>
    Private _txtValEnergie As String
    Private _txtValCout_Total As String
    Private _txtValCo2 As String
    Private _txtmodele_DPE As String
    ''' <summary>
    ''' A calculation method name held as plain text; no code in this file branches on it.
    ''' </summary>
    Private _methode_calcul As String
    Private _txtLettreCo2 As String
    Private _txtLettreEnergie As String

    ''' <summary>
    ''' A parallel set of cost, energy, CO2 and letter results with the _ERE suffix. Each mirrors a
    ''' field above but is stored on its own, so writing one set leaves the other unchanged.
    ''' </summary>
    Private _txtValCout_Total_ERE As String
    Private _txtValEnergie_ERE As String
    Private _txtValCo2_ERE As String
    Private _txtLettreCo2_ERE As String
    Private _txtLettreEnergie_ERE As String

    ''' <summary>
    ''' Whole-building and part-of-building choices are two independent strings, so both can hold a
    ''' checked value at once unless callers prevent it.
    ''' </summary>
    Private _Chk_tertiaire_batiment_entier As String
    Private _Chk_tertiaire_batiment_partie As String
    ''' <summary>
    ''' Free text describing the part of the building; it is kept even when
    ''' Chk_tertiaire_batiment_partie is not set.
    ''' </summary>
    Private _Txt_tertiaire_batiment_partie As String
    Private _Txt_tertiaire_S_Utile As String
    Private _Chk_tertiaire_facture_energie As String

    ''' <summary>
    ''' Which radio option was chosen is held as a String, not as an index or an enumeration value.
    ''' </summary>
    Private _Radio_Picture_Perfo_Maison_Schema As String

    ''' <summary>
    ''' Separate from CmbAltitude above; a caller that needs a number from it must convert the text
    ''' itself.
    ''' </summary>
    Private _CmbAltitude_valeur As String
    Private _Cmb_entretien As String
    Private _TxtConstatations_diverses As String
    ''' <summary>
    ''' A count kept as text; an empty string or Nothing here has to be handled before any numeric
    ''' conversion.
    ''' </summary>
    Private _Cmb_Nb_appartement As String
    Private _Chk_chemin_sans_trappe As String


    ''' <summary>
    ''' Three _nom_donnee names for climate config, building type and transaction type, each stored
    ''' apart from the matching index or object, so they can drift out of step if only one is
    ''' written.
    ''' </summary>
    Private _Cmb_DPE_Config_Clim_nom_donnee As String

    ' Type de batiment (Maison individuel, maison...)
    Private _Cmb_Type_Batiment_nom_donnee As String
    Private _Cmb_Type_Batiment_type As String

    Private _Cmb_Type_Transaction_nom_donnee As String
    Private _Cmb_Ventillation_nom_donnee As String

    ''' <summary>
    ''' Holds years as a single string; any list structure inside it is up to its writers and
    ''' readers, since this class never splits it.
    ''' </summary>
    Private _Annees_tarif_des_energies As String

    ''' <summary>
    ''' The renewable quantity and its "indeterminee" flag are independent, so a quantity can be
    ''' present while the flag also says it is undetermined.
    ''' </summary>
    Private _DPE_Quantite_energier_renouvellable As String
    Private _DPE_Quantite_energier_renouvellable_indeterminee As String

    Private _CmbDepartement_nom_donnee As String
    Private _chk_non_chauffe As String
    ''' <summary>
    ''' Six subscription cost strings: the base, _ERE and _reel families, each with an _individuel
    ''' variant. Each is read and written on its own, and no total or difference is derived here.
    ''' </summary>
    Private _Tarif_Cout_abonnement As String
    Private _Tarif_Cout_abonnement_individuel As String

    Private _Tarif_Cout_abonnement_ERE As String
    Private _Tarif_Cout_abonnement_individuel_ERE As String

    Private _Tarif_Cout_abonnement_reel As String
    Private _Tarif_Cout_abonnement_reel_individuel As String

    ''' <summary>
    ''' Kept apart from Annees_tarif_des_energies; the years of the observed invoices and the years
    ''' of the energy tariffs can differ.
    ''' </summary>
    Private _Annees_des_factures_constatees As String

    ''' <summary>
    ''' An encoded result table kept as a single opaque string; the class neither encodes nor
    ''' decodes it, so its format is defined only by its writers and readers.
    ''' </summary>
    Private _Tableau_resultat_codee As String

    ''' <summary>
    ''' Two mode flags stored as text; they are not exclusive here, so both may hold a set value
    ''' together.
    ''' </summary>
    Private _Check_mode_DPE_plus_actif As String
    Private _Check_mode_DPE_plus_3CLModifiee As String

    ''' <summary>
    ''' Absence days, set temperatures, reduced hours, occupants and equipment for the dpe_plus
    ''' mode, all held as entered text with no range check, so a value like "-5" for a count is
    ''' stored unchanged.
    ''' </summary>
    Private _Cmb_jours_absence_ete As String
    Private _Cmb_jours_absence_hivers As String
    Private _Cmb_Chauffage_dpe_plus As String
    Private _Cmb_ECS_dpe_plus As String
    Private _Cmb_Clim_dpe_plus As String
    ''' <summary>
    ''' Comfort and reduced temperatures are separate strings, and nothing here enforces that the
    ''' reduced value is lower than the comfort value.
    ''' </summary>
    Private _Cmb_T_confort As String
    Private _Cmb_T_reduit As String
    Private _Cmb_nb_heure_reduit As String
    Private _Cmb_Nb_occupant As String
    Private _Cmb_equipement_ecs As String
    Private _Cmb_exposition_bien_clim As String

    ''' <summary>
    ''' Two free-text observation fields with no length limit; large texts stay in memory for as
    ''' long as the instance lives.
    ''' </summary>
    Private _Txt_Constatations_conso_reelle_pr_3cl As String
    Private _TxtConstatations_diverses2 As String

    ''' <summary>
    ''' Two numbers kept as separate strings; nothing here marks which one is current.
    ''' </summary>
    Private _Txt_num_ademe As String
    Private _Txt_num_ademe2 As String

    ''' <summary>
    ''' Sent XML and PDF content and the send history are held as whole strings, so a large document
    ''' is kept entirely in memory on this object.
    ''' </summary>
    Private _Txt_XML_envoye As String
    Private _Txt_XML_envoye_tag As String
    Private _Txt_PDF_Envoye As String
    Private _Txt_historique_ADEME_XML As String
    Private _Txt_historique_ADEME_envoie_XML As String
    Private _Txt_historique_ADEME_envoie_PDF As String
    Private _Txt_historique_ADEME_details As String


    ''' <summary>
    ''' Per-element comment texts for walls, floors, ceilings, openings, bridges and systems; each
    ''' is an independent String and may be Nothing.
    ''' </summary>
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
    ''' Façade and environment pictures for four orientations, each as a String; the NO, SE, NE and
    ''' SO fields pair with the orientation fields below only by their suffix.
    ''' </summary>
    Private _PictureFacade_NO As String
    Private _PictureFacade_SE As String
    Private _PictureFacade_NE As String
    Private _PictureFacade_SO As String

    Private _PictureEnv_NO As String
    Private _PictureEnv_SE As String
    Private _PictureEnv_NE As String
    Private _PictureEnv_SO As String

    ''' <summary>
    ''' Another temperature setting held as text, separate from Cmb_T_confort and Cmb_T_reduit.
    ''' </summary>
    Private _Cmb_T_clim As String

    ''' <summary>
    ''' Orientation choices keyed by the same four suffixes as the picture fields; matching a
    ''' picture to its orientation relies on callers using the same suffix for both.
    ''' </summary>
    Private _Cmb_facade_orientation_NO As String
    Private _Cmb_facade_orientation_NE As String
    Private _Cmb_facade_orientation_SE As String
    Private _Cmb_facade_orientation_SO As String
    
    ''' <summary>
    ''' The environment orientations mirror the façade orientations above and are stored
    ''' independently of them.
    ''' </summary>
    Private _Cmb_env_orientation_NO As String
    Private _Cmb_env_orientation_NE As String
    Private _Cmb_env_orientation_SE As String
    Private _Cmb_env_orientation_SO As String

    ''' <summary>
    ''' The ventilation description and its XML form are separate strings, so changing one does not
    ''' refresh the other.
    ''' </summary>
    Private _ventillation_Descriptions_fiche_technique As String
    Private _ventillation_XML As String
	

    ''' <summary>
    ''' A version string stored as assigned; it is not filled from the running assembly.
    ''' </summary>
    Private _Version_logiciel As String
    Private _dpe_vierge As String

    ''' <summary>
    ''' Two saved XML strings, the plain one and the _ERE one, plus a city XML; none of them is
    ''' parsed or checked as XML by this class.
    ''' </summary>
    Private _XML_Sauvagarde_stat As String
    Private _Ville_XML As String
    Private _XML_Sauvagarde_stat_ERE As String

    ''' <summary>
    ''' Text versions of the three dpe_plus choices, kept beside the Cmb_ fields of the same names;
    ''' the two forms are not linked.
    ''' </summary>
    Private _Txt_Cmb_Chauffage_dpe_plus As String
    Private _Txt_Cmb_ECS_dpe_plus As String
    Private _Txt_Cmb_Clim_dpe_plus As String

    ''' <summary>
    ''' A heated surface stored as text apart from TxtSurfaceHabitable; nothing here checks that it
    ''' is no larger than the living area.
    ''' </summary>
    Private _Txt_surface_chauffee_logement As String
    Private _Chk_Logement_chauffe_non_uniforme As String
    Private _Chk_DPE_Mention As String

    Private _Txt_Numero_Affaire As String
    ''' <summary>
    ''' A count of recommendations held as a String, so code that uses it as a number must convert
    ''' it and must handle Nothing first.
    ''' </summary>
    Private _Nb_Recommandations As String

    ''' <summary>
    ''' Returns Nothing on every call and reads no field, so a caller that goes straight on to use a
    ''' member of the result gets a NullReferenceException; test the result for Nothing first.
    ''' </summary>
    Public Function Cmb_Type_Batiment() As C_DPE_Habitation
        Return Nothing
    End Function

    ''' <summary>
    ''' Same behaviour as Cmb_Type_Batiment: the result is Nothing each time, whatever the
    ''' transaction fields hold.
    ''' </summary>
    Public Function Cmb_Type_transaction() As C_DPE_Type_transaction
        Return Nothing
    End Function


    ''' <summary>
    ''' Assigns nothing, so after New every String property reads Nothing and pas_de_calcul_ch reads
    ''' False until a caller sets them.
    ''' </summary>
    Public Sub New()
		
    End Sub

    ''' <summary>
    ''' A property with no access modifier is Public in VB. Its getter returns the exact reference
    ''' that was stored, and since .NET strings cannot be changed in place, a reader cannot alter
    ''' the stored value through it.
    ''' </summary>
    Property erreur_sur_le_dpe() As String
        Get
            Return _erreur_sur_le_dpe
        End Get
        Set(ByVal Value As String)
            _erreur_sur_le_dpe = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Boolean, so unlike the chk_ properties a caller can assign and test it without any
    ''' text conversion.
    ''' </summary>
    Property pas_de_calcul_ch() As Boolean
        Get
            Return _pas_de_calcul_ch
        End Get
        Set(ByVal Value As Boolean)
            _pas_de_calcul_ch = Value
        End Set
    End Property

    Property Cmb_Activite() As String
        Get
            Return _Cmb_Activite
        End Get
        Set(ByVal Value As String)
            _Cmb_Activite = Value
        End Set
    End Property

    Property Cmb_Activite_ADEME() As String
        Get
            Return _Cmb_Activite_ADEME
        End Get
        Set(ByVal Value As String)
            _Cmb_Activite_ADEME = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any text, including values that are not numbers; conversion errors
    ''' surface only in the code that later turns it into an integer.
    ''' </summary>
    Property Cmb_Type_Batiment_SelectedIndex() As String
        Get
            Return _Cmb_Type_Batiment_SelectedIndex
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Batiment_SelectedIndex = Value
        End Set
    End Property

    Property Cmb_Type_Batiment_detail() As String
        Get
            Return _Cmb_Type_Batiment_detail
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Batiment_detail = Value
        End Set
    End Property

    ''' <summary>
    ''' Whatever decimal separator the writer used is kept as is; the same text can give different
    ''' numbers depending on the culture used to parse it.
    ''' </summary>
    Property TxtSurfaceHabitable() As String
        Get
            Return _TxtSurfaceHabitable
        End Get
        Set(ByVal Value As String)
            _TxtSurfaceHabitable = Value
        End Set
    End Property


    Property TxtHauteurMoyenSousPlafond() As String
        Get
            Return _TxtHauteurMoyenSousPlafond
        End Get
        Set(ByVal Value As String)
            _TxtHauteurMoyenSousPlafond = Value
        End Set
    End Property


    Property CmbDepartement_index() As String
        Get
            Return _CmbDepartement_index
        End Get
        Set(ByVal Value As String)
            _CmbDepartement_index = Value
        End Set
    End Property


    Property CmbAltitude() As String
        Get
            Return _CmbAltitude
        End Get
        Set(ByVal Value As String)
            _CmbAltitude = Value
        End Set
    End Property

    Property Cmb_annee_construction_nom_donnee() As String
        Get
            Return _Cmb_annee_construction_nom_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_annee_construction_nom_donnee = Value
        End Set
    End Property


    Property TXT_annee_construction() As String
        Get
            Return _TXT_annee_construction
        End Get
        Set(ByVal Value As String)
            _TXT_annee_construction = Value
        End Set
    End Property


    ''' <summary>
    ''' The assigned string is stored unchanged, so "True", "1" and "Oui" are all accepted and only
    ''' the reading code decides what each one means.
    ''' </summary>
    Property chk_presence_cheminee() As String
        Get
            Return _chk_presence_cheminee
        End Get
        Set(ByVal Value As String)
            _chk_presence_cheminee = Value
        End Set
    End Property

    Property Cmb_Ventillation_id_donnee() As String
        Get
            Return _Cmb_Ventillation_id_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_Ventillation_id_donnee = Value
        End Set
    End Property

    Property Cmb_Nb_niveau() As String
        Get
            Return _Cmb_Nb_niveau
        End Get
        Set(ByVal Value As String)
            _Cmb_Nb_niveau = Value
        End Set
    End Property

    Property Cmb_DPE_Config_ECS_txt() As String
        Get
            Return _Cmb_DPE_Config_ECS_txt
        End Get
        Set(ByVal Value As String)
            _Cmb_DPE_Config_ECS_txt = Value
        End Set
    End Property


    Property Cmb_DPE_Config_CH_txt() As String
        Get
            Return _Cmb_DPE_Config_CH_txt
        End Get
        Set(ByVal Value As String)
            _Cmb_DPE_Config_CH_txt = Value
        End Set
    End Property


    Property Cmb_inertie_txt() As String
        Get
            Return _Cmb_inertie_txt
        End Get
        Set(ByVal Value As String)
            _Cmb_inertie_txt = Value
        End Set
    End Property

    Property Cmb_Type_Transaction_index() As String
        Get
            Return _Cmb_Type_Transaction_index
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Transaction_index = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting this general flag does not change the chauffage, ecs or clim flags that follow, and
    ''' setting one of those does not change it.
    ''' </summary>
    Property chk_methode_Facture() As String
        Get
            Return _chk_methode_Facture
        End Get
        Set(ByVal Value As String)
            _chk_methode_Facture = Value
        End Set
    End Property


    Property chk_methode_Facture_chauffage() As String
        Get
            Return _chk_methode_Facture_chauffage
        End Get
        Set(ByVal Value As String)
            _chk_methode_Facture_chauffage = Value
        End Set
    End Property


    Property chk_methode_Facture_ecs() As String
        Get
            Return _chk_methode_Facture_ecs
        End Get
        Set(ByVal Value As String)
            _chk_methode_Facture_ecs = Value
        End Set
    End Property


    Property chk_methode_Facture_clim() As String
        Get
            Return _chk_methode_Facture_clim
        End Get
        Set(ByVal Value As String)
            _chk_methode_Facture_clim = Value
        End Set
    End Property


    Property cbLogementRepresentatif() As String
        Get
            Return _cbLogementRepresentatif
        End Get
        Set(ByVal Value As String)
            _cbLogementRepresentatif = Value
        End Set
    End Property

    Property chk_Facture_non_valides() As String
        Get
            Return _chk_Facture_non_valides
        End Get
        Set(ByVal Value As String)
            _chk_Facture_non_valides = Value
        End Set
    End Property


    Property cmbFactureRaison() As String
        Get
            Return _cmbFactureRaison
        End Get
        Set(ByVal Value As String)
            _cmbFactureRaison = Value
        End Set
    End Property


    ''' <summary>
    ''' Writing a value here does not touch txtLettreEnergie or the _ERE value, so callers that
    ''' change results should write all related properties together.
    ''' </summary>
    Property txtValEnergie() As String
        Get
            Return _txtValEnergie
        End Get
        Set(ByVal Value As String)
            _txtValEnergie = Value
        End Set
    End Property


    Property txtValCout_Total() As String
        Get
            Return _txtValCout_Total
        End Get
        Set(ByVal Value As String)
            _txtValCout_Total = Value
        End Set
    End Property


    ''' <summary>
    ''' Sits among the plain result properties but stores into the _ERE field, separate from
    ''' txtValCout_Total.
    ''' </summary>
    Property txtValCout_Total_ERE() As String
        Get
            Return _txtValCout_Total_ERE
        End Get
        Set(ByVal Value As String)
            _txtValCout_Total_ERE = Value
        End Set
    End Property

    Property txtValCo2() As String
        Get
            Return _txtValCo2
        End Get
        Set(ByVal Value As String)
            _txtValCo2 = Value
        End Set
    End Property


    Property txtmodele_DPE() As String
        Get
            Return _txtmodele_DPE
        End Get
        Set(ByVal Value As String)
            _txtmodele_DPE = Value
        End Set
    End Property


    Property methode_calcul() As String
        Get
            Return _methode_calcul
        End Get
        Set(ByVal Value As String)
            _methode_calcul = Value
        End Set
    End Property

    ''' <summary>
    ''' The letter is kept as given; nothing checks it against txtValCo2, so a stale letter stays
    ''' until it is overwritten.
    ''' </summary>
    Property txtLettreCo2() As String
        Get
            Return _txtLettreCo2
        End Get
        Set(ByVal Value As String)
            _txtLettreCo2 = Value
        End Set
    End Property


    Property txtLettreEnergie() As String
        Get
            Return _txtLettreEnergie
        End Get
        Set(ByVal Value As String)
            _txtLettreEnergie = Value
        End Set
    End Property

    Property txtValEnergie_ERE() As String
        Get
            Return _txtValEnergie_ERE
        End Get
        Set(ByVal Value As String)
            _txtValEnergie_ERE = Value
        End Set
    End Property


    Property txtValCo2_ERE() As String
        Get
            Return _txtValCo2_ERE
        End Get
        Set(ByVal Value As String)
            _txtValCo2_ERE = Value
        End Set
    End Property
    Property txtLettreCo2_ERE() As String
        Get
            Return _txtLettreCo2_ERE
        End Get
        Set(ByVal Value As String)
            _txtLettreCo2_ERE = Value
        End Set
    End Property


    Property txtLettreEnergie_ERE() As String
        Get
            Return _txtLettreEnergie_ERE
        End Get
        Set(ByVal Value As String)
            _txtLettreEnergie_ERE = Value
        End Set
    End Property

    Property Chk_tertiaire_batiment_entier() As String
        Get
            Return _Chk_tertiaire_batiment_entier
        End Get
        Set(ByVal Value As String)
            _Chk_tertiaire_batiment_entier = Value
        End Set
    End Property


    Property Chk_tertiaire_batiment_partie() As String
        Get
            Return _Chk_tertiaire_batiment_partie
        End Get
        Set(ByVal Value As String)
            _Chk_tertiaire_batiment_partie = Value
        End Set
    End Property

    Property Txt_tertiaire_batiment_partie() As String
        Get
            Return _Txt_tertiaire_batiment_partie
        End Get
        Set(ByVal Value As String)
            _Txt_tertiaire_batiment_partie = Value
        End Set
    End Property

    Property Txt_tertiaire_S_Utile() As String
        Get
            Return _Txt_tertiaire_S_Utile
        End Get
        Set(ByVal Value As String)
            _Txt_tertiaire_S_Utile = Value
        End Set
    End Property

    Property Chk_tertiaire_facture_energie() As String
        Get
            Return _Chk_tertiaire_facture_energie
        End Get
        Set(ByVal Value As String)
            _Chk_tertiaire_facture_energie = Value
        End Set
    End Property


    Property Radio_Picture_Perfo_Maison_Schema() As String
        Get
            Return _Radio_Picture_Perfo_Maison_Schema
        End Get
        Set(ByVal Value As String)
            _Radio_Picture_Perfo_Maison_Schema = Value
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes CmbAltitude_valeur only; CmbAltitude keeps its own value.
    ''' </summary>
    Property CmbAltitude_valeur() As String
        Get
            Return _CmbAltitude_valeur
        End Get
        Set(ByVal Value As String)
            _CmbAltitude_valeur = Value
        End Set
    End Property


    Property Cmb_entretien() As String
        Get
            Return _Cmb_entretien
        End Get
        Set(ByVal Value As String)
            _Cmb_entretien = Value
        End Set
    End Property


    Property TxtConstatations_diverses() As String
        Get
            Return _TxtConstatations_diverses
        End Get
        Set(ByVal Value As String)
            _TxtConstatations_diverses = Value
        End Set
    End Property


    Property Cmb_Nb_appartement() As String
        Get
            Return _Cmb_Nb_appartement
        End Get
        Set(ByVal Value As String)
            _Cmb_Nb_appartement = Value
        End Set
    End Property


    Property Chk_chemin_sans_trappe() As String
        Get
            Return _Chk_chemin_sans_trappe
        End Get
        Set(ByVal Value As String)
            _Chk_chemin_sans_trappe = Value
        End Set
    End Property


    Property Cmb_DPE_Config_Clim_nom_donnee() As String
        Get
            Return _Cmb_DPE_Config_Clim_nom_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_DPE_Config_Clim_nom_donnee = Value
        End Set
    End Property

    Property Cmb_Type_Batiment_nom_donnee() As String
        Get
            Return _Cmb_Type_Batiment_nom_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Batiment_nom_donnee = Value
        End Set
    End Property

    Property Cmb_Type_Batiment_type() As String
        Get
            Return _Cmb_Type_Batiment_type
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Batiment_type = Value
        End Set
    End Property

    Property Cmb_Type_Transaction_nom_donnee() As String
        Get
            Return _Cmb_Type_Transaction_nom_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_Type_Transaction_nom_donnee = Value
        End Set
    End Property


    Property Cmb_Ventillation_nom_donnee() As String
        Get
            Return _Cmb_Ventillation_nom_donnee
        End Get
        Set(ByVal Value As String)
            _Cmb_Ventillation_nom_donnee = Value
        End Set
    End Property


    Property Annees_tarif_des_energies() As String
        Get
            Return _Annees_tarif_des_energies
        End Get
        Set(ByVal Value As String)
            _Annees_tarif_des_energies = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not clear DPE_Quantite_energier_renouvellable_indeterminee, so both may
    ''' describe the quantity at the same time.
    ''' </summary>
    Property DPE_Quantite_energier_renouvellable() As String
        Get
            Return _DPE_Quantite_energier_renouvellable
        End Get
        Set(ByVal Value As String)
            _DPE_Quantite_energier_renouvellable = Value
        End Set
    End Property

    Property DPE_Quantite_energier_renouvellable_indeterminee() As String
        Get
            Return _DPE_Quantite_energier_renouvellable_indeterminee
        End Get
        Set(ByVal Value As String)
            _DPE_Quantite_energier_renouvellable_indeterminee = Value
        End Set
    End Property


    Property CmbDepartement_nom_donnee() As String
        Get
            Return _CmbDepartement_nom_donnee
        End Get
        Set(ByVal Value As String)
            _CmbDepartement_nom_donnee = Value
        End Set
    End Property

    Property chk_non_chauffe() As String
        Get
            Return _chk_non_chauffe
        End Get
        Set(ByVal Value As String)
            _chk_non_chauffe = Value
        End Set
    End Property


    ''' <summary>
    ''' Each tariff property writes only its own field; changing the base subscription does not
    ''' update the _individuel, _ERE or _reel variants.
    ''' </summary>
    Property Tarif_Cout_abonnement() As String
        Get
            Return _Tarif_Cout_abonnement
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement = Value
        End Set
    End Property


    Property Tarif_Cout_abonnement_individuel() As String
        Get
            Return _Tarif_Cout_abonnement_individuel
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement_individuel = Value
        End Set
    End Property


    Property Tarif_Cout_abonnement_ERE() As String
        Get
            Return _Tarif_Cout_abonnement_ERE
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement_ERE = Value
        End Set
    End Property

    Property Tarif_Cout_abonnement_individuel_ERE() As String
        Get
            Return _Tarif_Cout_abonnement_individuel_ERE
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement_individuel_ERE = Value
        End Set
    End Property

    Property Tarif_Cout_abonnement_reel() As String
        Get
            Return _Tarif_Cout_abonnement_reel
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement_reel = Value
        End Set
    End Property


    Property Tarif_Cout_abonnement_reel_individuel() As String
        Get
            Return _Tarif_Cout_abonnement_reel_individuel
        End Get
        Set(ByVal Value As String)
            _Tarif_Cout_abonnement_reel_individuel = Value
        End Set
    End Property


    Property Annees_des_factures_constatees() As String
        Get
            Return _Annees_des_factures_constatees
        End Get
        Set(ByVal Value As String)
            _Annees_des_factures_constatees = Value
        End Set
    End Property


    ''' <summary>
    ''' Stored and returned as the same opaque string, with no checking of its encoding when it is
    ''' set.
    ''' </summary>
    Property Tableau_resultat_codee() As String
        Get
            Return _Tableau_resultat_codee
        End Get
        Set(ByVal Value As String)
            _Tableau_resultat_codee = Value
        End Set
    End Property


    ''' <summary>
    ''' Like the other check values, the text is kept as is; readers must agree on what counts as
    ''' active.
    ''' </summary>
    Property Check_mode_DPE_plus_actif() As String
        Get
            Return _Check_mode_DPE_plus_actif
        End Get
        Set(ByVal Value As String)
            _Check_mode_DPE_plus_actif = Value
        End Set
    End Property


    Property Check_mode_DPE_plus_3CLModifiee() As String
        Get
            Return _Check_mode_DPE_plus_3CLModifiee
        End Get
        Set(ByVal Value As String)
            _Check_mode_DPE_plus_3CLModifiee = Value
        End Set
    End Property


    Property Cmb_jours_absence_ete() As String
        Get
            Return _Cmb_jours_absence_ete
        End Get
        Set(ByVal Value As String)
            _Cmb_jours_absence_ete = Value
        End Set
    End Property


    Property Cmb_jours_absence_hivers() As String
        Get
            Return _Cmb_jours_absence_hivers
        End Get
        Set(ByVal Value As String)
            _Cmb_jours_absence_hivers = Value
        End Set
    End Property


    Property Cmb_Chauffage_dpe_plus() As String
        Get
            Return _Cmb_Chauffage_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Cmb_Chauffage_dpe_plus = Value
        End Set
    End Property

    Property Cmb_ECS_dpe_plus() As String
        Get
            Return _Cmb_ECS_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Cmb_ECS_dpe_plus = Value
        End Set
    End Property

    Property Cmb_Clim_dpe_plus() As String
        Get
            Return _Cmb_Clim_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Cmb_Clim_dpe_plus = Value
        End Set
    End Property

    ''' <summary>
    ''' Any text is accepted, including an empty string, so numeric use needs a guarded conversion.
    ''' </summary>
    Property Cmb_T_confort() As String
        Get
            Return _Cmb_T_confort
        End Get
        Set(ByVal Value As String)
            _Cmb_T_confort = Value
        End Set
    End Property


    Property Cmb_T_reduit() As String
        Get
            Return _Cmb_T_reduit
        End Get
        Set(ByVal Value As String)
            _Cmb_T_reduit = Value
        End Set
    End Property


    Property Cmb_nb_heure_reduit() As String
        Get
            Return _Cmb_nb_heure_reduit
        End Get
        Set(ByVal Value As String)
            _Cmb_nb_heure_reduit = Value
        End Set
    End Property


    Property Cmb_Nb_occupant() As String
        Get
            Return _Cmb_Nb_occupant
        End Get
        Set(ByVal Value As String)
            _Cmb_Nb_occupant = Value
        End Set
    End Property


    Property Cmb_equipement_ecs() As String
        Get
            Return _Cmb_equipement_ecs
        End Get
        Set(ByVal Value As String)
            _Cmb_equipement_ecs = Value
        End Set
    End Property


    Property Cmb_exposition_bien_clim() As String
        Get
            Return _Cmb_exposition_bien_clim
        End Get
        Set(ByVal Value As String)
            _Cmb_exposition_bien_clim = Value
        End Set
    End Property


    Property Txt_Constatations_conso_reelle_pr_3cl() As String
        Get
            Return _Txt_Constatations_conso_reelle_pr_3cl
        End Get
        Set(ByVal Value As String)
            _Txt_Constatations_conso_reelle_pr_3cl = Value
        End Set
    End Property


    Property TxtConstatations_diverses2() As String
        Get
            Return _TxtConstatations_diverses2
        End Get
        Set(ByVal Value As String)
            _TxtConstatations_diverses2 = Value
        End Set
    End Property


    Property Txt_num_ademe() As String
        Get
            Return _Txt_num_ademe
        End Get
        Set(ByVal Value As String)
            _Txt_num_ademe = Value
        End Set
    End Property


    Property Txt_num_ademe2() As String
        Get
            Return _Txt_num_ademe2
        End Get
        Set(ByVal Value As String)
            _Txt_num_ademe2 = Value
        End Set
    End Property


    ''' <summary>
    ''' The whole XML text is held by reference; assigning a new string replaces the old one, and
    ''' nothing here keeps earlier versions.
    ''' </summary>
    Property Txt_XML_envoye() As String
        Get
            Return _Txt_XML_envoye
        End Get
        Set(ByVal Value As String)
            _Txt_XML_envoye = Value
        End Set
    End Property


    Property Txt_XML_envoye_tag() As String
        Get
            Return _Txt_XML_envoye_tag
        End Get
        Set(ByVal Value As String)
            _Txt_XML_envoye_tag = Value
        End Set
    End Property


    Property Txt_PDF_Envoye() As String
        Get
            Return _Txt_PDF_Envoye
        End Get
        Set(ByVal Value As String)
            _Txt_PDF_Envoye = Value
        End Set
    End Property

    ''' <summary>
    ''' The history texts are replaced on each assignment rather than added to, so a caller that
    ''' wants to keep earlier entries must combine them itself before setting.
    ''' </summary>
    Property Txt_historique_ADEME_XML() As String
        Get
            Return _Txt_historique_ADEME_XML
        End Get
        Set(ByVal Value As String)
            _Txt_historique_ADEME_XML = Value
        End Set
    End Property

    Property Txt_historique_ADEME_envoie_XML() As String
        Get
            Return _Txt_historique_ADEME_envoie_XML
        End Get
        Set(ByVal Value As String)
            _Txt_historique_ADEME_envoie_XML = Value
        End Set
    End Property
    Property Txt_historique_ADEME_envoie_PDF() As String
        Get
            Return _Txt_historique_ADEME_envoie_PDF
        End Get
        Set(ByVal Value As String)
            _Txt_historique_ADEME_envoie_PDF = Value
        End Set
    End Property

    Property Txt_historique_ADEME_details() As String
        Get
            Return _Txt_historique_ADEME_details
        End Get
        Set(ByVal Value As String)
            _Txt_historique_ADEME_details = Value
        End Set
    End Property

    Property commentaires_Ouvtrants() As String
        Get
            Return _commentaires_Ouvtrants
        End Get
        Set(ByVal Value As String)
            _commentaires_Ouvtrants = Value
        End Set
    End Property


    Property commentaires_Ponts() As String
        Get
            Return _commentaires_Ponts
        End Get
        Set(ByVal Value As String)
            _commentaires_Ponts = Value
        End Set
    End Property


    Property commentaires_Planchers() As String
        Get
            Return _commentaires_Planchers
        End Get
        Set(ByVal Value As String)
            _commentaires_Planchers = Value
        End Set
    End Property


    Property commentaires_Plafonds() As String
        Get
            Return _commentaires_Plafonds
        End Get
        Set(ByVal Value As String)
            _commentaires_Plafonds = Value
        End Set
    End Property


    Property commentaires_Murs() As String
        Get
            Return _commentaires_Murs
        End Get
        Set(ByVal Value As String)
            _commentaires_Murs = Value
        End Set
    End Property


    Property commentaires_ENRs() As String
        Get
            Return _commentaires_ENRs
        End Get
        Set(ByVal Value As String)
            _commentaires_ENRs = Value
        End Set
    End Property


    Property commentaires_ECSs() As String
        Get
            Return _commentaires_ECSs
        End Get
        Set(ByVal Value As String)
            _commentaires_ECSs = Value
        End Set
    End Property


    Property commentaires_Clims() As String
        Get
            Return _commentaires_Clims
        End Get
        Set(ByVal Value As String)
            _commentaires_Clims = Value
        End Set
    End Property


    Property commentaires_Chauffages() As String
        Get
            Return _commentaires_Chauffages
        End Get
        Set(ByVal Value As String)
            _commentaires_Chauffages = Value
        End Set
    End Property


    Property Txt_commentaires_environnement() As String
        Get
            Return _Txt_commentaires_environnement
        End Get
        Set(ByVal Value As String)
            _Txt_commentaires_environnement = Value
        End Set
    End Property


    ''' <summary>
    ''' The picture value is stored as given; nothing here checks that it points to or contains
    ''' anything.
    ''' </summary>
    Property PictureFacade_NO() As String
        Get
            Return _PictureFacade_NO
        End Get
        Set(ByVal Value As String)
            _PictureFacade_NO = Value
        End Set
    End Property


    Property PictureFacade_SE() As String
        Get
            Return _PictureFacade_SE
        End Get
        Set(ByVal Value As String)
            _PictureFacade_SE = Value
        End Set
    End Property


    Property PictureFacade_NE() As String
        Get
            Return _PictureFacade_NE
        End Get
        Set(ByVal Value As String)
            _PictureFacade_NE = Value
        End Set
    End Property


    Property PictureFacade_SO() As String
        Get
            Return _PictureFacade_SO
        End Get
        Set(ByVal Value As String)
            _PictureFacade_SO = Value
        End Set
    End Property


    Property PictureEnv_NO() As String
        Get
            Return _PictureEnv_NO
        End Get
        Set(ByVal Value As String)
            _PictureEnv_NO = Value
        End Set
    End Property


    Property PictureEnv_SE() As String
        Get
            Return _PictureEnv_SE
        End Get
        Set(ByVal Value As String)
            _PictureEnv_SE = Value
        End Set
    End Property


    Property PictureEnv_NE() As String
        Get
            Return _PictureEnv_NE
        End Get
        Set(ByVal Value As String)
            _PictureEnv_NE = Value
        End Set
    End Property


    Property PictureEnv_SO() As String
        Get
            Return _PictureEnv_SO
        End Get
        Set(ByVal Value As String)
            _PictureEnv_SO = Value
        End Set
    End Property


    Property Cmb_T_clim() As String
        Get
            Return _Cmb_T_clim
        End Get
        Set(ByVal Value As String)
            _Cmb_T_clim = Value
        End Set
    End Property


    ''' <summary>
    ''' The orientation is stored independently of PictureFacade_NO; updating one leaves the other
    ''' as it was.
    ''' </summary>
    Property Cmb_facade_orientation_NO() As String
        Get
            Return _Cmb_facade_orientation_NO
        End Get
        Set(ByVal Value As String)
            _Cmb_facade_orientation_NO = Value
        End Set
    End Property


    Property Cmb_facade_orientation_NE() As String
        Get
            Return _Cmb_facade_orientation_NE
        End Get
        Set(ByVal Value As String)
            _Cmb_facade_orientation_NE = Value
        End Set
    End Property


    Property Cmb_facade_orientation_SE() As String
        Get
            Return _Cmb_facade_orientation_SE
        End Get
        Set(ByVal Value As String)
            _Cmb_facade_orientation_SE = Value
        End Set
    End Property


    Property Cmb_facade_orientation_SO() As String
        Get
            Return _Cmb_facade_orientation_SO
        End Get
        Set(ByVal Value As String)
            _Cmb_facade_orientation_SO = Value
        End Set
    End Property


    Property Cmb_env_orientation_NO() As String
        Get
            Return _Cmb_env_orientation_NO
        End Get
        Set(ByVal Value As String)
            _Cmb_env_orientation_NO = Value
        End Set
    End Property


    Property Cmb_env_orientation_NE() As String
        Get
            Return _Cmb_env_orientation_NE
        End Get
        Set(ByVal Value As String)
            _Cmb_env_orientation_NE = Value
        End Set
    End Property


    Property Cmb_env_orientation_SE() As String
        Get
            Return _Cmb_env_orientation_SE
        End Get
        Set(ByVal Value As String)
            _Cmb_env_orientation_SE = Value
        End Set
    End Property


    Property Cmb_env_orientation_SO() As String
        Get
            Return _Cmb_env_orientation_SO
        End Get
        Set(ByVal Value As String)
            _Cmb_env_orientation_SO = Value
        End Set
    End Property

    Property ventillation_Descriptions_fiche_technique() As String
        Get
            Return _ventillation_Descriptions_fiche_technique
        End Get
        Set(ByVal Value As String)
            _ventillation_Descriptions_fiche_technique = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the XML text does not update ventillation_Descriptions_fiche_technique, so the two
    ''' can describe different states.
    ''' </summary>
    Property ventillation_XML() As String
        Get
            Return _ventillation_XML
        End Get
        Set(ByVal Value As String)
            _ventillation_XML = Value
        End Set
    End Property


    Property Version_logiciel() As String
        Get
            Return _Version_logiciel
        End Get
        Set(ByVal Value As String)
            _Version_logiciel = Value
        End Set
    End Property


    ''' <summary>
    ''' A blank-record marker stored as text; no other property in this file looks at it.
    ''' </summary>
    Property dpe_vierge() As String
        Get
            Return _dpe_vierge
        End Get
        Set(ByVal Value As String)
            _dpe_vierge = Value
        End Set
    End Property

    Property Ville_XML() As String
        Get
            Return _Ville_XML
        End Get
        Set(ByVal Value As String)
            _Ville_XML = Value
        End Set
    End Property

    Property XML_Sauvagarde_stat() As String
        Get
            Return _XML_Sauvagarde_stat
        End Get
        Set(ByVal Value As String)
            _XML_Sauvagarde_stat = Value
        End Set
    End Property

    Property XML_Sauvagarde_stat_ERE() As String
        Get
            Return _XML_Sauvagarde_stat_ERE
        End Get
        Set(ByVal Value As String)
            _XML_Sauvagarde_stat_ERE = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes only the text form; Cmb_Chauffage_dpe_plus keeps its own value, so both should be set
    ''' together.
    ''' </summary>
    Property Txt_Cmb_Chauffage_dpe_plus() As String
        Get
            Return _Txt_Cmb_Chauffage_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Txt_Cmb_Chauffage_dpe_plus = Value
        End Set
    End Property

    Property Txt_Cmb_ECS_dpe_plus() As String
        Get
            Return _Txt_Cmb_ECS_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Txt_Cmb_ECS_dpe_plus = Value
        End Set
    End Property

    Property Txt_Cmb_Clim_dpe_plus() As String
        Get
            Return _Txt_Cmb_Clim_dpe_plus
        End Get
        Set(ByVal Value As String)
            _Txt_Cmb_Clim_dpe_plus = Value
        End Set
    End Property
    ''' <summary>
    ''' The heated surface is stored as text, with no comparison against the living surface when it
    ''' is set.
    ''' </summary>
    Property Txt_surface_chauffee_logement() As String
        Get
            Return _Txt_surface_chauffee_logement
        End Get
        Set(ByVal Value As String)
            _Txt_surface_chauffee_logement = Value
        End Set
    End Property
    Property Chk_Logement_chauffe_non_uniforme() As String
        Get
            Return _Chk_Logement_chauffe_non_uniforme
        End Get
        Set(ByVal Value As String)
            _Chk_Logement_chauffe_non_uniforme = Value
        End Set
    End Property

    Property Chk_DPE_Mention() As String
        Get
            Return _Chk_DPE_Mention
        End Get
        Set(ByVal Value As String)
            _Chk_DPE_Mention = Value
        End Set
    End Property
    Property Txt_Numero_Affaire() As String
        Get
            Return _Txt_Numero_Affaire
        End Get
        Set(ByVal Value As String)
            _Txt_Numero_Affaire = Value
        End Set
    End Property
    ''' <summary>
    ''' The count stays a String here, so "3" and "03" are kept as different text even though they
    ''' convert to the same number.
    ''' </summary>
    Property Nb_Recommandations() As String
        Get
            Return _Nb_Recommandations
        End Get
        Set(ByVal Value As String)
            _Nb_Recommandations = Value
        End Set
    End Property

End Class
End Namespace
