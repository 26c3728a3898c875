/*
 * Holds one record as a flat set of text values plus one public object slot. Each string field
 * sits behind a property whose getter and setter pass the value straight through, with no parsing,
 * checks, events or links between members. The class therefore imposes no call order and keeps
 * whatever text a caller writes, including null. Numbers and flags are stored as text, so any
 * conversion to numbers or booleans happens in the code that reads them.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Nothing here assigns defaults, so on a new instance every string and the object slot are
    /// null until a caller sets them.
    /// </summary>
    public class C_DPE2020_Portes_details
    {
        //DECLARATION_VARIABLE
        public object Class_C_Calcul;
        /// <summary>
        /// The backing fields keep text exactly as given. For example, "12,5" and "12.5" are both
        /// stored unchanged, so the number format is settled only between the code that writes a
        /// value and the code that parses it.
        /// </summary>
        private string _verif_icone;
        private string _Perimetre_Valeur;
        private string _TxtSurface;
        private string _CmbPositionnement;
        private string _Chk_retour_isolant;
        private string _Text_donnant_sur_Sext;
        private string _Check_donnant_sur_isole;
        private string _Combo_donnant_sur_justif;
        private string _ComboBox_donnant_sur;
        private string _ComboBox_donnant_sur_nom_donnee;
        private string _Cmb_implantation;
        private string _Cmb_implantation_nom;
        private string _Cmb_Nature;
        private string _Cmb_composition;
        private string _Chk_TxtUManuel;
        private string _TxtUManuel;
        private string _U_calcule;
        private string _Cmb_libelle_composant;
        private string _Check_libelle_composant;
        private string _Chk_dormant_large;
        private string _Text_donnant_sur_Sch;
        private string _Check_donnant_sur_Sch_isole;
        private string _b_calcule;
        private string _Chk_SAS;
        private string _Detail_Calcul_surface;
        private string _Chk_soustraire_surface;
        private string _Check_Txt_Descriptif_Manuel;
        private string _Txt_Descriptif_ADEME;
        private string _Calcul_Composant_xml;
        private string _Perimetre_individuel;
        private string _TxtSurface_individuel;
        private string _TxtQuantite;
        private string _menuiserie_avec_joints;
        private string _Chk_fenetre_sans_pont_thermique;
        private string _Detail_Calcul_surface_donnant_sur_Sch;
        private string _Detail_Calcul_surface_donnant_sur_Sext;
        private string _SurfaceFinaleComposant;
        private string _data_fiche_technique;

        public string verif_icone
        {
            get => _verif_icone;
            set => _verif_icone = value;
        }
        public string Perimetre_individuel
        {
            get => _Perimetre_individuel;
            set => _Perimetre_individuel = value;
        }
        public string TxtSurface_individuel
        {
            get => _TxtSurface_individuel;
            set => _TxtSurface_individuel = value;
        }
        public string TxtQuantite
        {
            get => _TxtQuantite;
            set => _TxtQuantite = value;
        }
        public string Perimetre_Valeur
        {
            get => _Perimetre_Valeur;
            set => _Perimetre_Valeur = value;
        }
        public string TxtSurface
        {
            get => _TxtSurface;
            set => _TxtSurface = value;
        }
        public string CmbPositionnement
        {
            get => _CmbPositionnement;
            set => _CmbPositionnement = value;
        }
        public string Chk_retour_isolant
        {
            get => _Chk_retour_isolant;
            set => _Chk_retour_isolant = value;
        }
        public string Cmb_implantation
        {
            get => _Cmb_implantation;
            set => _Cmb_implantation = value;
        }
        public string Cmb_Nature
        {
            get => _Cmb_Nature;
            set => _Cmb_Nature = value;
        }
        public string Cmb_composition
        {
            get => _Cmb_composition;
            set => _Cmb_composition = value;
        }
        /// <summary>
        /// Chk_TxtUManuel and TxtUManuel are stored independently. Setting one never changes or
        /// clears the other, so any rule relating them must be enforced by callers.
        /// </summary>
        public string Chk_TxtUManuel
        {
            get => _Chk_TxtUManuel;
            set => _Chk_TxtUManuel = value;
        }
        public string TxtUManuel
        {
            get => _TxtUManuel;
            set => _TxtUManuel = value;
        }
        /// <summary>
        /// U_calcule is stored, not computed on read. It changes only when something assigns it, so
        /// it can disagree with other members until a caller refreshes it.
        /// </summary>
        public string U_calcule
        {
            get => _U_calcule;
            set => _U_calcule = value;
        }
        public string Cmb_libelle_composant
        {
            get => _Cmb_libelle_composant;
            set => _Cmb_libelle_composant = value;
        }
        public string Check_libelle_composant
        {
            get => _Check_libelle_composant;
            set => _Check_libelle_composant = value;
        }
        public string Chk_dormant_large
        {
            get => _Chk_dormant_large;
            set => _Chk_dormant_large = value;
        }
        public string menuiserie_avec_joints
        {
            get => _menuiserie_avec_joints;
            set => _menuiserie_avec_joints = value;
        }
        /// <summary>
        /// b_calcule is likewise a stored string with no recalculation here.
        /// </summary>
        public string b_calcule
        {
            get => _b_calcule;
            set => _b_calcule = value;
        }
        public string Detail_Calcul_surface
        {
            get => _Detail_Calcul_surface;
            set => _Detail_Calcul_surface = value;
        }
        public string Chk_soustraire_surface
        {
            get => _Chk_soustraire_surface;
            set => _Chk_soustraire_surface = value;
        }
        public string Chk_fenetre_sans_pont_thermique
        {
            get => _Chk_fenetre_sans_pont_thermique;
            set => _Chk_fenetre_sans_pont_thermique = value;
        }
        public string Detail_Calcul_surface_donnant_sur_Sch
        {
            get => _Detail_Calcul_surface_donnant_sur_Sch;
            set => _Detail_Calcul_surface_donnant_sur_Sch = value;
        }
        public string Detail_Calcul_surface_donnant_sur_Sext
        {
            get => _Detail_Calcul_surface_donnant_sur_Sext;
            set => _Detail_Calcul_surface_donnant_sur_Sext = value;
        }
        public string Check_Txt_Descriptif_Manuel
        {
            get => _Check_Txt_Descriptif_Manuel;
            set => _Check_Txt_Descriptif_Manuel = value;
        }
        public string Txt_Descriptif_ADEME
        {
            get => _Txt_Descriptif_ADEME;
            set => _Txt_Descriptif_ADEME = value;
        }
        /// <summary>
        /// Calcul_Composant_xml holds plain text, and nothing here checks that it is well-formed
        /// XML, so readers must cope with malformed or null content.
        /// </summary>
        public string Calcul_Composant_xml
        {
            get => _Calcul_Composant_xml;
            set => _Calcul_Composant_xml = value;
        }
        /// <summary>
        /// SurfaceFinaleComposant is not derived from TxtSurface, TxtQuantite or the other surface
        /// members. It returns only the value last assigned to it.
        /// </summary>
        public string SurfaceFinaleComposant
        {
            get => _SurfaceFinaleComposant;
            set => _SurfaceFinaleComposant = value;
        }
        /// <summary>
        /// Like every property here, data_fiche_technique returns null until first set, so readers
        /// should expect null on records where it was never filled.
        /// </summary>
        public string data_fiche_technique
        {
            get => _data_fiche_technique;
            set => _data_fiche_technique = value;
        }
    }
}
