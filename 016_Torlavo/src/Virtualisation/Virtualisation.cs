/*
 * Holds two plain data records whose every value is kept as a string: one describes a heating or
 * hot-water generator (type and energy ids, manual performance figures, values prefixed bdd, and a
 * text block named xml_calcul), the other a cooling component whose names follow form controls
 * (Cmb, Chk, Txt). Neither class parses, validates or derives anything, and no property reads or
 * changes another, so callers fill an instance through the setters in any order and read it back.
 * Each instance owns its own fields and nothing is static or shared. Converting numbers, years and
 * flags from text is left to the code that reads these objects.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every slot is independent and starts as null, because the constructor assigns nothing. A
    /// property reads null until it is set, and setting one never fills in a related one.
    /// </summary>
    public class C_DPE2020_Chauffage_details_Generateur
    {


        /// <summary>
        /// Ids and years are kept exactly as given. For example, an id set to "03" stays "03" and
        /// is not the same string as "3", so any matching against other data has to normalise the
        /// text first.
        /// </summary>
        string _enum_type_generateur_ch_id;
        string _enum_type_generateur_ecs_id;
        string _enum_type_energie_id;
        string _annee_installation;

        /// <summary>
        /// This flag is a string rather than a bool, so any text is accepted, and the reading code
        /// decides which values count as set.
        /// </summary>
        string _Is_performance_manuelle;

        string _type_generateur_nom;
        string _energie_nom;
        string _regulation_T_fonctionnement;
        string _ventillateur_combustion;
        string _ventouse;
        string _chaudiere_murale;
        string _veilleuse_presente;

        /// <summary>
        /// Manual figures are stored unparsed. For example, "3,2" and "3.2" are both kept exactly
        /// as written, so culture-dependent number parsing happens wherever the value is used.
        /// </summary>
        string _cop_manuelle;
        string _cop_ECS_manuelle;
        string _pn_manuelle;

        string _RSU_Sous_Station_Isole;
        string _nb_radiateurs_gaz;
        string _generateur_hors_vol_hab;
        string _calcul_combustion;
        string _Annee_Installation_estimee;


        /// <summary>
        /// These four manual values are not tied to Is_performance_manuelle: assigning them leaves
        /// the flag untouched, and clearing the flag does not clear them.
        /// </summary>
        string _Manuel_Pveil;
        string _Manuel_Rpn;
        string _Manuel_Rpint;
        string _Manuel_Qp0;

        string _Cmb_comubustible_bois;
        string _Cmb_comubustible_GPL;

        /// <summary>
        /// The bdd values sit side by side with no link between them. Setting bdd_id_donnee does
        /// not look up or fill bdd_nom_donnee, bdd_Energie or the year bounds, so the caller must
        /// set all of them together to keep them consistent.
        /// </summary>
        string _bdd_id_donnee;
        string _bdd_is_reseau_chaleur;
        string _bdd_nom_donnee;
        string _enum_type_emission_distribution_id;
        string _bdd_distribution;
        string _bdd_annee_min;
        string _bdd_annee_max;
        string _bdd_Energie;

        /// <summary>
        /// Despite its name, nothing here parses or checks this text as XML; whatever string is
        /// assigned is stored and returned unchanged.
        /// </summary>
        string _xml_calcul;

        /// <summary>
        /// Leaves every backing field at its default of null.
        /// </summary>
        public C_DPE2020_Chauffage_details_Generateur()
        {

        }

        /// <summary>
        /// The setter guard uses the string != operator, which compares content rather than
        /// references. Assigning "12" when the field already holds an equal "12" skips the write,
        /// null over null also skips it, and null over a value clears the field. Every property in
        /// both classes follows this same pattern.
        /// </summary>
        public string enum_type_generateur_ecs_id
        {
            get { return _enum_type_generateur_ecs_id; }
            set
            {
                if (value != _enum_type_generateur_ecs_id)
                {
                    _enum_type_generateur_ecs_id = value;
                }
            }
        }
        /// <summary>
        /// This id is stored separately from enum_type_generateur_ecs_id, so the two may differ,
        /// match or be null independently.
        /// </summary>
        public string enum_type_generateur_ch_id
        {
            get { return _enum_type_generateur_ch_id; }
            set
            {
                if (value != _enum_type_generateur_ch_id)
                {
                    _enum_type_generateur_ch_id = value;
                }
            }
        }

        public string type_generateur_nom
        {
            get { return _type_generateur_nom; }
            set
            {
                if (value != _type_generateur_nom)
                {
                    _type_generateur_nom = value;
                }
            }
        }
        /// <summary>
        /// Changing the energy id does not update energie_nom, and the reverse is also true; a
        /// caller that changes one must refresh the other itself.
        /// </summary>
        public string enum_type_energie_id
        {
            get { return _enum_type_energie_id; }
            set
            {
                if (value != _enum_type_energie_id)
                {
                    _enum_type_energie_id = value;
                }
            }
        }


        public string energie_nom
        {
            get { return _energie_nom; }
            set
            {
                if (value != _energie_nom)
                {
                    _energie_nom = value;
                }
            }
        }


        public string regulation_T_fonctionnement
        {
            get { return _regulation_T_fonctionnement; }
            set
            {
                if (value != _regulation_T_fonctionnement)
                {
                    _regulation_T_fonctionnement = value;
                }
            }
        }


        public string ventillateur_combustion
        {
            get { return _ventillateur_combustion; }
            set
            {
                if (value != _ventillateur_combustion)
                {
                    _ventillateur_combustion = value;
                }
            }
        }

        public string ventouse
        {
            get { return _ventouse; }
            set
            {
                if (value != _ventouse)
                {
                    _ventouse = value;
                }
            }
        }
        public string chaudiere_murale
        {
            get { return _chaudiere_murale; }
            set
            {
                if (value != _chaudiere_murale)
                {
                    _chaudiere_murale = value;
                }
            }
        }

        public string veilleuse_presente
        {
            get { return _veilleuse_presente; }
            set
            {
                if (value != _veilleuse_presente)
                {
                    _veilleuse_presente = value;
                }
            }
        }

        /// <summary>
        /// The heating figure and the ECS figure are two separate slots, so setting one leaves the
        /// other as it was.
        /// </summary>
        public string cop_manuelle
        {
            get { return _cop_manuelle; }
            set
            {
                if (value != _cop_manuelle)
                {
                    _cop_manuelle = value;
                }
            }
        }

        public string cop_ECS_manuelle
        {
            get { return _cop_ECS_manuelle; }
            set
            {
                if (value != _cop_ECS_manuelle)
                {
                    _cop_ECS_manuelle = value;
                }
            }
        }


        public string pn_manuelle
        {
            get { return _pn_manuelle; }
            set
            {
                if (value != _pn_manuelle)
                {
                    _pn_manuelle = value;
                }
            }
        }



        public string RSU_Sous_Station_Isole
        {
            get { return _RSU_Sous_Station_Isole; }
            set
            {
                if (value != _RSU_Sous_Station_Isole)
                {
                    _RSU_Sous_Station_Isole = value;
                }
            }
        }

        /// <summary>
        /// The count is held as text, so nothing here stops non-numeric or negative content from
        /// being stored.
        /// </summary>
        public string nb_radiateurs_gaz
        {
            get { return _nb_radiateurs_gaz; }
            set
            {
                if (value != _nb_radiateurs_gaz)
                {
                    _nb_radiateurs_gaz = value;
                }
            }
        }

        public string generateur_hors_vol_hab
        {
            get { return _generateur_hors_vol_hab; }
            set
            {
                if (value != _generateur_hors_vol_hab)
                {
                    _generateur_hors_vol_hab = value;
                }
            }
        }

        public string calcul_combustion
        {
            get { return _calcul_combustion; }
            set
            {
                if (value != _calcul_combustion)
                {
                    _calcul_combustion = value;
                }
            }
        }


        /// <summary>
        /// The declared year and Annee_Installation_estimee are distinct slots; the class never
        /// copies one into the other or chooses between them.
        /// </summary>
        public string annee_installation
        {
            get { return _annee_installation; }
            set
            {
                if (value != _annee_installation)
                {
                    _annee_installation = value;
                }
            }
        }


        public string Annee_Installation_estimee
        {
            get { return _Annee_Installation_estimee; }
            set
            {
                if (value != _Annee_Installation_estimee)
                {
                    _Annee_Installation_estimee = value;
                }
            }
        }





        public string Is_performance_manuelle
        {
            get { return _Is_performance_manuelle; }
            set
            {
                if (value != _Is_performance_manuelle)
                {
                    _Is_performance_manuelle = value;
                }
            }
        }


        public string Manuel_Pveil
        {
            get { return _Manuel_Pveil; }
            set
            {
                if (value != _Manuel_Pveil)
                {
                    _Manuel_Pveil = value;
                }
            }
        }


        public string Manuel_Rpn
        {
            get { return _Manuel_Rpn; }
            set
            {
                if (value != _Manuel_Rpn)
                {
                    _Manuel_Rpn = value;
                }
            }
        }



        public string Manuel_Rpint
        {
            get { return _Manuel_Rpint; }
            set
            {
                if (value != _Manuel_Rpint)
                {
                    _Manuel_Rpint = value;
                }
            }
        }


        public string Manuel_Qp0
        {
            get { return _Manuel_Qp0; }
            set
            {
                if (value != _Manuel_Qp0)
                {
                    _Manuel_Qp0 = value;
                }
            }
        }






        /// <summary>
        /// The two combustible texts are independent: both can hold values at once, because nothing
        /// here makes them mutually exclusive.
        /// </summary>
        public string Cmb_comubustible_bois
        {
            get { return _Cmb_comubustible_bois; }
            set
            {
                if (value != _Cmb_comubustible_bois)
                {
                    _Cmb_comubustible_bois = value;
                }
            }
        }

        public string Cmb_comubustible_GPL
        {
            get { return _Cmb_comubustible_GPL; }
            set
            {
                if (value != _Cmb_comubustible_GPL)
                {
                    _Cmb_comubustible_GPL = value;
                }
            }
        }



        public string bdd_id_donnee
        {
            get { return _bdd_id_donnee; }
            set
            {
                if (value != _bdd_id_donnee)
                {
                    _bdd_id_donnee = value;
                }
            }
        }


        public string bdd_is_reseau_chaleur
        {
            get { return _bdd_is_reseau_chaleur; }
            set
            {
                if (value != _bdd_is_reseau_chaleur)
                {
                    _bdd_is_reseau_chaleur = value;
                }
            }
        }


        public string bdd_nom_donnee
        {
            get { return _bdd_nom_donnee; }
            set
            {
                if (value != _bdd_nom_donnee)
                {
                    _bdd_nom_donnee = value;
                }
            }
        }


        public string enum_type_emission_distribution_id
        {
            get { return _enum_type_emission_distribution_id; }
            set
            {
                if (value != _enum_type_emission_distribution_id)
                {
                    _enum_type_emission_distribution_id = value;
                }
            }
        }

        public string bdd_distribution
        {
            get { return _bdd_distribution; }
            set
            {
                if (value != _bdd_distribution)
                {
                    _bdd_distribution = value;
                }
            }
        }


        /// <summary>
        /// The min and max years are stored separately, with no check that the min is not later
        /// than the max. Comparing them as strings would also be ordinal rather than numeric.
        /// </summary>
        public string bdd_annee_min
        {
            get { return _bdd_annee_min; }
            set
            {
                if (value != _bdd_annee_min)
                {
                    _bdd_annee_min = value;
                }
            }
        }

        public string bdd_annee_max
        {
            get { return _bdd_annee_max; }
            set
            {
                if (value != _bdd_annee_max)
                {
                    _bdd_annee_max = value;
                }
            }
        }


        public string bdd_Energie
        {
            get { return _bdd_Energie; }
            set
            {
                if (value != _bdd_Energie)
                {
                    _bdd_Energie = value;
                }
            }
        }

        /// <summary>
        /// For a long text block, assigning equal content still costs a full character comparison
        /// before the write is skipped.
        /// </summary>
        public string xml_calcul
        {
            get { return _xml_calcul; }
            set
            {
                if (value != _xml_calcul)
                {
                    _xml_calcul = value;
                }
            }
        }


    }



    /// <summary>
    /// Holds a cooling component's details using the same null-initialised, string-only,
    /// guard-on-change pattern as the generator class. The names echo form controls, but no control
    /// is referenced, so the values are copied in and out by other code.
    /// </summary>
    public class C_DPE2020_Clim_details
    {
        /// <summary>
        /// As in the generator class, every field is plain text with no conversion, and there is no
        /// relation between fields.
        /// </summary>
        string _verif_icone;
        string _TxtSurface;
        string _Cmb_libelle_composant;
        string _Check_libelle_composant;

        string _Energie;
        string _enum_type_energie_id;
        /// <summary>
        /// Three related values are stored but never reconciled: this value, TxtSurface and
        /// Chk_suface_auto. The class does not compute a surface from the pieces or pick between
        /// the values according to the flag.
        /// </summary>
        string _suface_Data_pieces;
        /// <summary>
        /// The four Cmb_Reseau_de_chaleur values (selection, nom_donnee, valeur and
        /// identifiant_reseau) are kept separately, so a caller changing the selection must update
        /// the other three itself.
        /// </summary>
        string _Cmb_Reseau_de_chaleur;
        string _Cmb_Reseau_de_chaleur_nom_donnee;
        string _Cmb_Reseau_de_chaleur_valeur;
        string _Cmb_annee_installation;
        string _Cmb_Abonnements_clef_code_composant;
        string _Cmb_Type_Chauffage;
        string _Cmb_Type_Chauffage_nom_donnee;
        string _Cmb_Type_Chauffage_energie;
        string _Check_Txt_Descriptif_Manuel;
        string _Txt_Descriptif_ADEME;
        string _Txt_SEER;
        /// <summary>
        /// These check states are text rather than bools, so which strings mean checked is decided
        /// by the code that writes and reads them.
        /// </summary>
        string _Chk_suface_auto;
        string _Chk_collectif;
        string _Cmb_Reseau_de_chaleur_identifiant_reseau;
        /// <summary>
        /// This estimated year is independent of Cmb_annee_installation; either can be set without
        /// the other.
        /// </summary>
        string _Annee_Installation_estimee;
        string _data_fiche_technique;
        /// <summary>
        /// The constructor performs no initialisation, so every property reads null on a fresh
        /// instance.
        /// </summary>
        public C_DPE2020_Clim_details()
        {
        }

        /// <summary>
        /// The guard is the same content comparison as in the generator class: equal text skips the
        /// write, and null replaces a stored value.
        /// </summary>
        public string verif_icone
        {
            get { return _verif_icone; }
            set
            {
                if (_verif_icone != value)
                    _verif_icone = value;
            }
        }

        public string TxtSurface
        {
            get { return _TxtSurface; }
            set
            {
                if (_TxtSurface != value)
                    _TxtSurface = value;
            }
        }


        public string Chk_suface_auto
            {
            get { return _Chk_suface_auto; }
            set
            {
                if (_Chk_suface_auto != value)
                    _Chk_suface_auto = value;
            }
        }

        public string Chk_collectif
        {
            get { return _Chk_collectif; }
            set
            {
                if (_Chk_collectif != value)
                    _Chk_collectif = value;
            }
        }

        public string Cmb_libelle_composant
        {
            get { return _Cmb_libelle_composant; }
            set
            {
                if (_Cmb_libelle_composant != value)
                    _Cmb_libelle_composant = value;
            }
        }


        public string Check_libelle_composant
        {
            get { return _Check_libelle_composant; }
            set
            {
                if (_Check_libelle_composant != value)
                    _Check_libelle_composant = value;
            }
        }


        public string Energie
        {
            get { return _Energie; }
            set
            {
                if (_Energie != value)
                    _Energie = value;
            }
        }

        public string enum_type_energie_id
        {
            get { return _enum_type_energie_id; }
            set
            {
                if (_enum_type_energie_id != value)
                    _enum_type_energie_id = value;
            }
        }


        /// <summary>
        /// The value is stored as given; no total is computed from individual room entries here.
        /// </summary>
        public string suface_Data_pieces
        {
            get { return _suface_Data_pieces; }
            set
            {
                if (_suface_Data_pieces != value)
                    _suface_Data_pieces = value;
            }
        }

        public string Cmb_Reseau_de_chaleur
        {
            get { return _Cmb_Reseau_de_chaleur; }
            set
            {
                if (_Cmb_Reseau_de_chaleur != value)
                    _Cmb_Reseau_de_chaleur = value;
            }
        }

        public string Cmb_Reseau_de_chaleur_nom_donnee
        {
            get { return _Cmb_Reseau_de_chaleur_nom_donnee; }
            set
            {
                if (_Cmb_Reseau_de_chaleur_nom_donnee != value)
                    _Cmb_Reseau_de_chaleur_nom_donnee = value;
            }
        }

        public string Cmb_Reseau_de_chaleur_identifiant_reseau
        {
            get { return _Cmb_Reseau_de_chaleur_identifiant_reseau; }
            set
            {
                if (_Cmb_Reseau_de_chaleur_identifiant_reseau != value)
                    _Cmb_Reseau_de_chaleur_identifiant_reseau = value;
            }
        }

        public string Cmb_Reseau_de_chaleur_valeur
        {
            get { return _Cmb_Reseau_de_chaleur_valeur; }
            set
            {
                if (_Cmb_Reseau_de_chaleur_valeur != value)
                    _Cmb_Reseau_de_chaleur_valeur = value;
            }
        }

        public string Cmb_annee_installation
        {
            get { return _Cmb_annee_installation; }
            set
            {
                if (_Cmb_annee_installation != value)
                    _Cmb_annee_installation = value;
            }
        }

        public string Annee_Installation_estimee
        {
            get { return _Annee_Installation_estimee; }
            set
            {
                if (_Annee_Installation_estimee != value)
                    _Annee_Installation_estimee = value;
            }
        }


        /// <summary>
        /// The selection, its nom_donnee and its energie are not kept in step automatically; each
        /// has to be assigned on its own.
        /// </summary>
        public string Cmb_Type_Chauffage
        {
            get { return _Cmb_Type_Chauffage; }
            set
            {
                if (_Cmb_Type_Chauffage != value)
                    _Cmb_Type_Chauffage = value;
            }
        }


        public string Cmb_Type_Chauffage_nom_donnee
        {
            get { return _Cmb_Type_Chauffage_nom_donnee; }
            set
            {
                if (_Cmb_Type_Chauffage_nom_donnee != value)
                    _Cmb_Type_Chauffage_nom_donnee = value;
            }
        }

        public string Cmb_Type_Chauffage_energie
        {
            get { return _Cmb_Type_Chauffage_energie; }
            set
            {
                if (_Cmb_Type_Chauffage_energie != value)
                    _Cmb_Type_Chauffage_energie = value;
            }
        }


        /// <summary>
        /// This manual-description flag does not switch between Txt_Descriptif_ADEME and any other
        /// text inside the class; both values are simply stored for the caller to interpret.
        /// </summary>
        public string Check_Txt_Descriptif_Manuel
        {
            get { return _Check_Txt_Descriptif_Manuel; }
            set
            {
                if (_Check_Txt_Descriptif_Manuel != value)
                    _Check_Txt_Descriptif_Manuel = value;
            }
        }

        public string Txt_Descriptif_ADEME
        {
            get { return _Txt_Descriptif_ADEME; }
            set
            {
                if (_Txt_Descriptif_ADEME != value)
                    _Txt_Descriptif_ADEME = value;
            }
        }

        /// <summary>
        /// The SEER value is kept as text, so decimal separators and units are whatever the caller
        /// supplied.
        /// </summary>
        public string Txt_SEER
        {
            get { return _Txt_SEER; }
            set
            {
                if (_Txt_SEER != value)
                    _Txt_SEER = value;
            }
        }

        /// <summary>
        /// No format is imposed on this value: it is stored and returned exactly as assigned,
        /// including null.
        /// </summary>
        public string data_fiche_technique
        {
            get { return _data_fiche_technique; }
            set
            {
                if (_data_fiche_technique != value)
                    _data_fiche_technique = value;
            }
        }
    }






}
