/*
 * Holds the state of one window entry as plain text: every value, whether it reads as a number, a
 * checkbox state, a combo selection or an XML document, sits in a private string field behind a
 * get/set property. The properties do no validation, conversion or change notification, and there
 * is no constructor, so every field stays null until a caller assigns it. Callers may read and
 * write the members in any order. Members ending in _bas repeat part of the unsuffixed glazing,
 * frame and manual-value members, giving two parallel sets. The single untyped member,
 * Class_C_Calcul, is a public object field rather than a property.
 */
using System.Windows.Forms;
using Torlavo.Virtualisation;
using Torlavo.Manager.Virtualisation;
using Torlavo.Virtualisation.Compilation.Common;
using GemBox.Pdf.Content;

namespace Torlavo.Virtualisation
    {
    /// <summary>
    /// No logic lives here: the class is a bag of strings, so any derived value (a total surface, a
    /// U value, a flag) must be computed elsewhere and written back through the setters.
    /// </summary>
    public class C_DPE2020_Fenetres_details
        {
        /// <summary>
        /// Typed as object, so whoever reads it must cast it back to its real type, and a wrong
        /// cast fails at that read site rather than here. Unlike every other member it is a bare
        /// public field, so no accessor stands between callers and the stored reference.
        /// </summary>
        public object Class_C_Calcul;
        #region champs private
        private string _verif_icone;                                    //"verif_icone"
        /// <summary>
        /// Perimeter, surface and quantity values are kept as unparsed text, so a caller doing
        /// arithmetic must parse them itself and handle null or non-numeric content. Text such as
        /// "1,5" or "1.5" is stored exactly as given, whatever decimal separator the writer used.
        /// </summary>
        private string _Perimetre_individuel;
        private string _TxtSurface_individuel;
        /// <summary>
        /// Nothing links the quantity to the surfaces: with TxtSurface_individuel "1,5" and
        /// TxtQuantite "2", TxtSurface stays whatever a caller last assigned, not "3".
        /// </summary>
        private string _TxtQuantite;
        private string _Perimetre_Valeur;
        private string _TxtSurface;
        private string _CmbPositionnement;                              //"CmbPositionnement" 
        /// <summary>
        /// The thermal-bridge and link-type identifiers are held as strings, so a numeric id must
        /// be parsed by the caller before lookup.
        /// </summary>
        private string _tv_pont_thermique_id;                           //"tv_pont_thermique_id"        //"tv_pont_thermique_id"
        private string _enum_type_liaison_id;                           //"enum_type_liaison_id"        //"enum_type_liaison_id"

        /// <summary>
        /// Checkbox and option states are strings, not bool, so the stored form ("True", "1" or
        /// anything else) is whatever the writer chose, and readers must compare against that same
        /// form.
        /// </summary>
        private string _Chk_retour_isolant;
        private string _Option_inclinaison;
        private string _Option_inclinaison_horizontale;

        /// <summary>
        /// Two configuration values are kept, the second for the _bas set, and they are stored
        /// independently.
        /// </summary>
        private string _Cmb_Fenetre_Configuration;
        private string _Cmb_Fenetre_Configuration_bas;
        private string _Option_orientation;
        private string _Orientation;
        private string _type_de_constrution_nom;

        /// <summary>
        /// Frame entries for the unsuffixed set; the matching _bas members further down are
        /// separate storage, so setting one set never changes the other.
        /// </summary>
        private string _Cmb_Fenetre_menuiseries_types;                  //"Cmb_Fenetre_menuiseries_types"
        private string _Chk_dormant_large;
        private string _menuiserie_avec_joints;
        private string _Chk_double_fenetre;
        private string _Cmb_Fenetre_menuiseries_materiaux;              //"Cmb_Fenetre_menuiseries_materiaux"

        /// <summary>
        /// Glazing entries for the unsuffixed set, with their _bas counterparts kept apart in the
        /// same way.
        /// </summary>
        private string _Cmb_Fenetre_Vitrage;                            //"Cmb_Fenetre_Vitrage"
        private string _cmb_Fenetre_Epaisseur;                          //"cmb_Fenetre_Epaisseur"
        private string _ChkArgon;
        private string _Cmb_Fenetre_Protection_solaire;                 //"Cmb_Fenetre_Protection_solaire"
        private string _chk_protection_solaire_hors_fermeture;
        private string _ChkVir;

        /// <summary>
        /// Lower-set frame type and material; each _bas member here pairs with an unsuffixed member
        /// of the same stem.
        /// </summary>
        private string _Cmb_Fenetre_menuiseries_types_bas;              //"Cmb_Fenetre_menuiseries_types"
        private string _Cmb_Fenetre_menuiseries_materiaux_bas;          //"Cmb_Fenetre_menuiseries_materiaux"

        private string _Cmb_Fenetre_Vitrage_bas;                        //"Cmb_Fenetre_Vitrage"
        private string _cmb_Fenetre_Epaisseur_bas;                      //"cmb_Fenetre_Epaisseur"
        private string _ChkArgon_bas;
        private string _Cmb_Fenetre_Protection_solaire_bas;             //"Cmb_Fenetre_Protection_solaire"
        private string _ChkVir_bas;

        /// <summary>
        /// Near-mask selection and its length, both stored as text.
        /// </summary>
        private string _Cmb_Combo_masque_proche ;                         // "Cmb_Combo_masque_proche"
        private string _Combo_masque_proche_longueur;                     // "Combo_masque_proche_longueur"
        /// <summary>
        /// The five distant-obstacle angles are five separate fields rather than an array, so code
        /// that loops over them must name each one; there is no index-based access.
        /// </summary>
        private string _Cmb_ImageCombo_obstacle_lointain;                 // "Cmb_ImageCombo_obstacle_lointain"
        private string _Combo_obstacle_lointain_angle0;                   // "Combo_obstacle_lointain_angle0"
        private string _Combo_obstacle_lointain_angle1;                   // "Combo_obstacle_lointain_angle1"
        private string _Combo_obstacle_lointain_angle2;                   // "Combo_obstacle_lointain_angle2"
        private string _Combo_obstacle_lointain_angle3;                   // "Combo_obstacle_lointain_angle3"
        private string _Combo_obstacle_lointain_angle4;                   // "Combo_obstacle_lointain_angle4"

        /// <summary>
        /// Manually entered values sit beside the calculated U_calcule; nothing here decides which
        /// one a consumer should use.
        /// </summary>
        private string _TxtUManuel;                                     //"TxtUManuel"
        private string _TxtUManuel_bas;                                 //"TxtUManuel_bas"
        private string _TxtSwManuel;                                    //"TxtSwManuel"
        private string _TxtUjnManuel;                                   //"TxtUjnManuel"
        private string _TxtSwManuel_bas;                                //"TxtSwManuel_bas"  
        /// <summary>
        /// Holds the component calculation as one raw XML string; it is neither parsed nor checked
        /// for well-formed markup here, so any malformed content surfaces only when a reader loads
        /// it.
        /// </summary>
        private string _Calcul_Composant_xml;                           //"Calcul_Composant_xml"        //"Calcul_Composant_xml"        
        private string _U_calcule;



        #region onglet Cop
        /// <summary>
        /// Label selection and its checkbox are stored as separate strings, so the checkbox state
        /// does not clear or fix the selected label.
        /// </summary>
        private string _Cmb_libelle_composant;                          //"Cmb_Libelle_composant" 
        private string _Check_libelle_composant;                        //"Check_Libelle_composant"
        private string _Detail_Calcul_surface;                          //"Detail_Calcul_surface"
        #endregion
        private string _Chk_fenetre_sans_pont_thermique;
        /// <summary>
        /// The subtraction checkbox and its associated data are held in two fields; clearing one
        /// leaves the other unchanged.
        /// </summary>
        private string _Chk_soustraire_surface;
        private string _Chk_soustraire_surface_data;
        private string _Check_Txt_Descriptif_Manuel;
       
        /// <summary>
        /// Kept as a string like every other flag here, so any "calculated" test depends on the
        /// text form the writer used.
        /// </summary>
        private string _b_calcule;                                      //"b_calcule"
        private string _data_fiche_technique;                           //"data_fiche_technique"
        private string _Isolation_degradee;
        private string _Cmb_Isolation_mauvais;
        /// <summary>
        /// Stored separately from TxtSurface and the individual surface; no setter updates it when
        /// those change, so a caller must refresh it after editing them.
        /// </summary>
        private string _SurfaceFinaleComposant;
        private string _Chk_echantillon_fenetre_non_vue_dans_l_echantillonage;
        #endregion
        #region Propriete
        /// <summary>
        /// Every property below is a pass-through: the getter returns the field and the setter
        /// stores the value as given, including null.
        /// </summary>
        public string verif_icone
            {
            get { return this._verif_icone; }
            set { this._verif_icone = value; }
            }
        public string Perimetre_individuel
            {
            get { return this._Perimetre_individuel; }
            set { this._Perimetre_individuel = value; }
            }
        public string TxtSurface_individuel
        {
            get { return this._TxtSurface_individuel; }
            set { this._TxtSurface_individuel = value; }
        }
        public string TxtQuantite
        {
            get { return this._TxtQuantite; }
            set { this._TxtQuantite = value; }
        }
        public string Perimetre_Valeur
            {
            get { return this._Perimetre_Valeur; }
            set { this._Perimetre_Valeur = value; }
            }
        /// <summary>
        /// Setting TxtSurface recomputes nothing; SurfaceFinaleComposant and the perimeter fields
        /// keep their previous text.
        /// </summary>
        public string TxtSurface
            {
            get { return this._TxtSurface; }
            set { this._TxtSurface = value; }
            }
        public string CmbPositionnement
            {
            get { return this._CmbPositionnement; }
            set { this._CmbPositionnement = value; }
            }
        public string tv_pont_thermique_id
            {
            get { return this._tv_pont_thermique_id; }
            set { this._tv_pont_thermique_id = value; }
            }
        public string enum_type_liaison_id
            {
            get { return this._enum_type_liaison_id; }
            set { this._enum_type_liaison_id = value; }
            }


        public string Chk_retour_isolant
        {
            get { return this._Chk_retour_isolant; }
            set { this._Chk_retour_isolant = value; }
        }
        public string Option_inclinaison
        {
            get { return this._Option_inclinaison; }
            set { this._Option_inclinaison = value; }
        }
        public string Option_inclinaison_horizontale
        {
            get { return this._Option_inclinaison_horizontale; }
            set { this._Option_inclinaison_horizontale = value; }
        }


        public string Cmb_Fenetre_Configuration
        {
            get { return this._Cmb_Fenetre_Configuration; }
            set { this._Cmb_Fenetre_Configuration = value; }
        }
        public string Cmb_Fenetre_Configuration_bas
        {
            get { return this._Cmb_Fenetre_Configuration_bas; }
            set { this._Cmb_Fenetre_Configuration_bas = value; }
        }
        public string Option_orientation
        {
            get { return this._Option_orientation; }
            set { this._Option_orientation = value; }
        }
        public string Orientation
        {
            get { return this._Orientation; }
            set { this._Orientation = value; }
        }
        public string type_de_constrution_nom
        {
            get { return this._type_de_constrution_nom; }
            set { this._type_de_constrution_nom = value; }
        }



        public string Cmb_Fenetre_menuiseries_types
        {
            get { return this._Cmb_Fenetre_menuiseries_types; }
            set { this._Cmb_Fenetre_menuiseries_types = value; }
        }
        public string Chk_dormant_large
        {
            get { return this._Chk_dormant_large; }
            set { this._Chk_dormant_large = value; }
        }
        public string menuiserie_avec_joints
        {
            get { return this._menuiserie_avec_joints; }
            set { this._menuiserie_avec_joints = value; }
        }
        public string Chk_double_fenetre
        {
            get { return this._Chk_double_fenetre; }
            set { this._Chk_double_fenetre = value; }
        }
        public string Cmb_Fenetre_menuiseries_materiaux
        {
            get { return this._Cmb_Fenetre_menuiseries_materiaux; }
            set { this._Cmb_Fenetre_menuiseries_materiaux = value; }
        }



        public string Cmb_Fenetre_Vitrage
        {
            get { return this._Cmb_Fenetre_Vitrage; }
            set { this._Cmb_Fenetre_Vitrage = value; }
        }
        public string cmb_Fenetre_Epaisseur
        {
            get { return this._cmb_Fenetre_Epaisseur; }
            set { this._cmb_Fenetre_Epaisseur = value; }
        }
        public string ChkArgon
        {
            get { return this._ChkArgon; }
            set { this._ChkArgon = value; }
        }
        public string Cmb_Fenetre_Protection_solaire
        {
            get { return this._Cmb_Fenetre_Protection_solaire; }
            set { this._Cmb_Fenetre_Protection_solaire = value; }
        }
        public string chk_protection_solaire_hors_fermeture
        {
            get { return this._chk_protection_solaire_hors_fermeture; }
            set { this._chk_protection_solaire_hors_fermeture = value; }
        }
        public string ChkVir
        {
            get { return this._ChkVir; }
            set { this._ChkVir = value; }
        }


        /// <summary>
        /// Writes go only to the _bas field; Cmb_Fenetre_menuiseries_types is untouched.
        /// </summary>
        public string Cmb_Fenetre_menuiseries_types_bas
        {
            get { return this._Cmb_Fenetre_menuiseries_types_bas; }
            set { this._Cmb_Fenetre_menuiseries_types_bas = value; }
        }

        public string Cmb_Fenetre_menuiseries_materiaux_bas
        {
            get { return this._Cmb_Fenetre_menuiseries_materiaux_bas; }
            set { this._Cmb_Fenetre_menuiseries_materiaux_bas = value; }
        }

        public string Cmb_Fenetre_Vitrage_bas
        {
            get { return this._Cmb_Fenetre_Vitrage_bas; }
            set { this._Cmb_Fenetre_Vitrage_bas = value; }
        }
        public string cmb_Fenetre_Epaisseur_bas
        {
            get { return this._cmb_Fenetre_Epaisseur_bas; }
            set { this._cmb_Fenetre_Epaisseur_bas = value; }
        }
        public string ChkArgon_bas
        {
            get { return this._ChkArgon_bas; }
            set { this._ChkArgon_bas = value; }
        }
        public string Cmb_Fenetre_Protection_solaire_bas
        {
            get { return this._Cmb_Fenetre_Protection_solaire_bas; }
            set { this._Cmb_Fenetre_Protection_solaire_bas = value; }
        }
        public string ChkVir_bas
        {
            get { return this._ChkVir_bas; }
            set { this._ChkVir_bas = value; }
        }


        public string Cmb_Combo_masque_proche
        {
            get { return this._Cmb_Combo_masque_proche; }
            set { this._Cmb_Combo_masque_proche = value; }
        }
        public string Combo_masque_proche_longueur
        {
            get { return this._Combo_masque_proche_longueur; }
            set { this._Combo_masque_proche_longueur = value; }
        }
        public string Cmb_ImageCombo_obstacle_lointain
        {
            get { return this._Cmb_ImageCombo_obstacle_lointain; }
            set { this._Cmb_ImageCombo_obstacle_lointain = value; }
        }
        /// <summary>
        /// Index 0 through 4 in the property names match the five backing fields one to one.
        /// </summary>
        public string Combo_obstacle_lointain_angle0
        {
            get { return this._Combo_obstacle_lointain_angle0; }
            set { this._Combo_obstacle_lointain_angle0 = value; }
        }
        public string Combo_obstacle_lointain_angle1
        {
            get { return this._Combo_obstacle_lointain_angle1; }
            set { this._Combo_obstacle_lointain_angle1 = value; }
        }
        public string Combo_obstacle_lointain_angle2
        {
            get { return this._Combo_obstacle_lointain_angle2; }
            set { this._Combo_obstacle_lointain_angle2 = value; }
        }
        public string Combo_obstacle_lointain_angle3
        {
            get { return this._Combo_obstacle_lointain_angle3; }
            set { this._Combo_obstacle_lointain_angle3 = value; }
        }
        public string Combo_obstacle_lointain_angle4
        {
            get { return this._Combo_obstacle_lointain_angle4; }
            set { this._Combo_obstacle_lointain_angle4 = value; }
        }




        /// <summary>
        /// Manual U text for the unsuffixed set; the _bas variant below is separate, so a set with
        /// no manual value reads back null.
        /// </summary>
        public string TxtUManuel
        {
            get { return this._TxtUManuel; }
            set { this._TxtUManuel = value; }
        }
        public string TxtUManuel_bas
        {
            get { return this._TxtUManuel_bas; }
            set { this._TxtUManuel_bas = value; }
        }
        public string TxtSwManuel
        {
            get { return this._TxtSwManuel; }
            set { this._TxtSwManuel = value; }
        }
        public string TxtUjnManuel
        {
            get { return this._TxtUjnManuel; }
            set { this._TxtUjnManuel = value; }
        }
        public string TxtSwManuel_bas
        {
            get { return this._TxtSwManuel_bas; }
            set { this._TxtSwManuel_bas = value; }
        }
        /// <summary>
        /// The string is returned exactly as stored, so callers that need structured data must load
        /// it as XML themselves.
        /// </summary>
        public string Calcul_Composant_xml
        {
            get { return this._Calcul_Composant_xml; }
            set { this._Calcul_Composant_xml = value; }
        }
        /// <summary>
        /// Holds whatever result a caller wrote; reading it does not trigger any calculation.
        /// </summary>
        public string U_calcule
        {
            get { return this._U_calcule; }
            set { this._U_calcule = value; }
        }




        #region onglet Cop
        public string Cmb_libelle_composant
            {
            get { return this._Cmb_libelle_composant; }
            set { this._Cmb_libelle_composant = value; }
            }
        public string Check_libelle_composant
            {
            get { return this._Check_libelle_composant; }
            set { this._Check_libelle_composant = value; }
            }
        
        public string Detail_Calcul_surface
            {
            get { return this._Detail_Calcul_surface; }
            set { this._Detail_Calcul_surface = value; }
            }
        #endregion
        public string Chk_fenetre_sans_pont_thermique
        {
            get { return this._Chk_fenetre_sans_pont_thermique; }
            set { this._Chk_fenetre_sans_pont_thermique = value; }
        }
        public string Chk_soustraire_surface
        {
            get { return this._Chk_soustraire_surface; }
            set { this._Chk_soustraire_surface = value; }
        }
        /// <summary>
        /// Pairs with Chk_soustraire_surface, but writing here leaves that checkbox state alone.
        /// </summary>
        public string Chk_soustraire_surface_data
            {
            get { return this._Chk_soustraire_surface_data; }
            set { this._Chk_soustraire_surface_data = value; }
            }
        public string Check_Txt_Descriptif_Manuel
        {
            get { return this._Check_Txt_Descriptif_Manuel; }
            set { this._Check_Txt_Descriptif_Manuel = value; }
        }
       
        public string b_calcule
            {
            get { return this._b_calcule; }
            set { this._b_calcule = value; }
            }
        public string data_fiche_technique
            {
            get { return this._data_fiche_technique; }
            set { this._data_fiche_technique = value; }
            }
        public string Isolation_degradee
        {
            get { return this._Isolation_degradee; }
            set { this._Isolation_degradee = value; }
        }
        public string Cmb_Isolation_mauvais
        {
            get { return this._Cmb_Isolation_mauvais; }
            set { this._Cmb_Isolation_mauvais = value; }
        }
        /// <summary>
        /// Reading this gives the last assigned text, which may be stale if the surface inputs were
        /// edited afterwards.
        /// </summary>
        public string SurfaceFinaleComposant
        {
            get { return this._SurfaceFinaleComposant; }
            set { this._SurfaceFinaleComposant = value; }
        }
        public string Chk_echantillon_fenetre_non_vue_dans_l_echantillonage
            {
            get { return this._Chk_echantillon_fenetre_non_vue_dans_l_echantillonage; }
            set { this._Chk_echantillon_fenetre_non_vue_dans_l_echantillonage = value; }
            }
        #endregion
        }
    }
