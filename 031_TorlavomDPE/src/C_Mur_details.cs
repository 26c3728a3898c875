/*
 * Holds a flat set of text values as one record, with no behaviour beyond storing and returning
 * them. Every member is a public string property over a private field of the same name with a
 * leading underscore. Each getter and setter passes the value through unchanged, so nothing is
 * validated, trimmed or converted. No constructor assigns anything, so properties can be set in
 * any order. Properties share no state, so changing one never updates another, even where names
 * form pairs or groups.
 */
namespace Torlavo.mDPE
{
    /// <summary>
    /// With no access modifier the class is internal to its assembly. It does not override Equals
    /// or GetHashCode, so two instances holding identical values still compare unequal, because
    /// equality is by reference.
    /// </summary>
    class C_Mur_details
    {
        /// <summary>
        /// Backing fields have no initializer, so each defaults to null rather than to an empty
        /// string. Code that reads a property before setting it must handle null.
        /// </summary>
        string _type_isolation;
        public string type_isolation
        {
            get { return _type_isolation; }
            set { _type_isolation = value; }
        }
        string _Isolation_degradee;
        public string Isolation_degradee
        {
            get { return _Isolation_degradee; }
            set { _Isolation_degradee = value; }
        }
        string _lourd;
        public string lourd
        {
            get { return _lourd; }
            set { _lourd = value; }
        }
        string _verif_icone;
        public string verif_icone
        {
            get { return _verif_icone; }
            set { _verif_icone = value; }
        }
        /// <summary>
        /// The value is stored exactly as given and never parsed here. A decimal comma or point,
        /// surrounding spaces or non-numeric text all pass through unchanged, so any caller needing
        /// a number must convert it itself.
        /// </summary>
        string _TxtSurface;
        public string TxtSurface
        {
            get { return _TxtSurface; }
            set { _TxtSurface = value; }
        }
        /// <summary>
        /// This Sext group has a matching set ending in Sch further down: Text_donnant_sur_Sch,
        /// Check_donnant_sur_Sch_isole and Detail_Calcul_surface_donnant_sur_Sch. The two sets are
        /// separate fields, so updating one never touches the other.
        /// </summary>
        string _Text_donnant_sur_Sext;
        public string Text_donnant_sur_Sext
        {
            get { return _Text_donnant_sur_Sext; }
            set { _Text_donnant_sur_Sext = value; }
        }
        string _Check_donnant_sur_isole;
        public string Check_donnant_sur_isole
        {
            get { return _Check_donnant_sur_isole; }
            set { _Check_donnant_sur_isole = value; }
        }
        string _Combo_donnant_sur_justif;
        public string Combo_donnant_sur_justif
        {
            get { return _Combo_donnant_sur_justif; }
            set { _Combo_donnant_sur_justif = value; }
        }
        string _ComboBox_donnant_sur;
        public string ComboBox_donnant_sur
        {
            get { return _ComboBox_donnant_sur; }
            set { _ComboBox_donnant_sur = value; }
        }
        string _ComboBox_donnant_sur_refend;
        public string ComboBox_donnant_sur_refend
        {
            get { return _ComboBox_donnant_sur_refend; }
            set { _ComboBox_donnant_sur_refend = value; }
        }
        string _ComboBox_donnant_sur_ADEME;
        public string ComboBox_donnant_sur_ADEME
        {
            get { return _ComboBox_donnant_sur_ADEME; }
            set { _ComboBox_donnant_sur_ADEME = value; }
        }
        string _Cmb_Composant;
        public string Cmb_Composant
        {
            get { return _Cmb_Composant; }
            set { _Cmb_Composant = value; }
        }
        string _Cmb_Epaisseur;
        public string Cmb_Epaisseur
        {
            get { return _Cmb_Epaisseur; }
            set { _Cmb_Epaisseur = value; }
        }
        /// <summary>
        /// The Chk_ properties are strings, not bools, so any text, an empty string or null is
        /// accepted, and readers must agree on which value counts as set. The Chk_isolation_
        /// properties from here through Chk_isolation_donne_par_annee are separate fields, so the
        /// class does not keep them mutually exclusive.
        /// </summary>
        string _Chk_isolation_aucune;
        public string Chk_isolation_aucune
        {
            get { return _Chk_isolation_aucune; }
            set { _Chk_isolation_aucune = value; }
        }
        string _Chk_isolation_Inc;
        public string Chk_isolation_Inc
        {
            get { return _Chk_isolation_Inc; }
            set { _Chk_isolation_Inc = value; }
        }
        string _Chk_isolation_ITE;
        public string Chk_isolation_ITE
        {
            get { return _Chk_isolation_ITE; }
            set { _Chk_isolation_ITE = value; }
        }
        string _Chk_isolation_ITI;
        public string Chk_isolation_ITI
        {
            get { return _Chk_isolation_ITI; }
            set { _Chk_isolation_ITI = value; }
        }
        string _Chk_isolation_ITR;
        public string Chk_isolation_ITR
        {
            get { return _Chk_isolation_ITR; }
            set { _Chk_isolation_ITR = value; }
        }
        string _Chk_isolation_Rupteurs;
        public string Chk_isolation_Rupteurs
        {
            get { return _Chk_isolation_Rupteurs; }
            set { _Chk_isolation_Rupteurs = value; }
        }
        string _Chk_isolation_donne_par_R;
        public string Chk_isolation_donne_par_R
        {
            get { return _Chk_isolation_donne_par_R; }
            set { _Chk_isolation_donne_par_R = value; }
        }
        string _Chk_isolation_donne_par_annee;
        public string Chk_isolation_donne_par_annee
        {
            get { return _Chk_isolation_donne_par_annee; }
            set { _Chk_isolation_donne_par_annee = value; }
        }
        /// <summary>
        /// These Cmb_ values sit beside the Chk_isolation_donne_par_ strings above with no link to
        /// them. Setting one does not clear or check any other.
        /// </summary>
        string _Cmb_R_isolant;
        public string Cmb_R_isolant
        {
            get { return _Cmb_R_isolant; }
            set { _Cmb_R_isolant = value; }
        }
        string _Cmb_Epaisseur_isolant;
        public string Cmb_Epaisseur_isolant
        {
            get { return _Cmb_Epaisseur_isolant; }
            set { _Cmb_Epaisseur_isolant = value; }
        }
        string _Cmb_annee_isolation;
        public string Cmb_annee_isolation
        {
            get { return _Cmb_annee_isolation; }
            set { _Cmb_annee_isolation = value; }
        }
        string _Cmb_annee_isolation_type;
        public string Cmb_annee_isolation_type
        {
            get { return _Cmb_annee_isolation_type; }
            set { _Cmb_annee_isolation_type = value; }
        }
        /// <summary>
        /// Chk_TxtUManuel and TxtUManuel are independent strings. The class does not require
        /// TxtUManuel to be filled when Chk_TxtUManuel is, and it does not clear TxtUManuel
        /// otherwise.
        /// </summary>
        string _Chk_TxtUManuel;
        public string Chk_TxtUManuel
        {
            get { return _Chk_TxtUManuel; }
            set { _Chk_TxtUManuel = value; }
        }
        string _TxtUManuel;
        public string TxtUManuel
        {
            get { return _TxtUManuel; }
            set { _TxtUManuel = value; }
        }

        /// <summary>
        /// U_calcule, U_structure_calcule, b_calcule and b_calcule_ADEME are plain storage as well,
        /// and nothing in this class computes them. They do not change when any other property
        /// changes, so a reader gets whatever was last assigned, even if related values have
        /// changed since.
        /// </summary>
        string _U_calcule;
        public string U_calcule
        {
            get { return _U_calcule; }
            set { _U_calcule = value; }
        }
        string _U_structure_calcule;
        public string U_structure_calcule
        {
            get { return _U_structure_calcule; }
            set { _U_structure_calcule = value; }
        }
        string _b_calcule;
        public string b_calcule
        {
            get { return _b_calcule; }
            set { _b_calcule = value; }
        }
        string _b_calcule_ADEME;
        public string b_calcule_ADEME
        {
            get { return _b_calcule_ADEME; }
            set { _b_calcule_ADEME = value; }
        }
        string _Cmb_libelle_composant;
        public string Cmb_libelle_composant
        {
            get { return _Cmb_libelle_composant; }
            set { _Cmb_libelle_composant = value; }
        }
        string _Check_libelle_composant;
        public string Check_libelle_composant
        {
            get { return _Check_libelle_composant; }
            set { _Check_libelle_composant = value; }
        }
        string _Reco_possible;
        public string Reco_possible
        {
            get { return _Reco_possible; }
            set { _Reco_possible = value; }
        }
        string _Text_donnant_sur_Sch;
        public string Text_donnant_sur_Sch
        {
            get { return _Text_donnant_sur_Sch; }
            set { _Text_donnant_sur_Sch = value; }
        }
        string _Check_donnant_sur_Sch_isole;
        public string Check_donnant_sur_Sch_isole
        {
            get { return _Check_donnant_sur_Sch_isole; }
            set { _Check_donnant_sur_Sch_isole = value; }
        }
        /// <summary>
        /// composant_specifique_u and composant_specifique_sav are independent strings, and
        /// assigning one leaves the other as it was.
        /// </summary>
        string _composant_specifique_u;
        public string composant_specifique_u
        {
            get { return _composant_specifique_u; }
            set { _composant_specifique_u = value; }
        }
        string _composant_specifique_sav;
        public string composant_specifique_sav
        {
            get { return _composant_specifique_sav; }
            set { _composant_specifique_sav = value; }
        }
        string _Check_Txt_Descriptif_Manuel;
        public string Check_Txt_Descriptif_Manuel
        {
            get { return _Check_Txt_Descriptif_Manuel; }
            set { _Check_Txt_Descriptif_Manuel = value; }
        }
        string _Txt_Descriptif_ADEME;
        public string Txt_Descriptif_ADEME
        {
            get { return _Txt_Descriptif_ADEME; }
            set { _Txt_Descriptif_ADEME = value; }
        }
        string _ComboBox_donnant_sur_nom_donnee;
        public string ComboBox_donnant_sur_nom_donnee
        {
            get { return _ComboBox_donnant_sur_nom_donnee; }
            set { _ComboBox_donnant_sur_nom_donnee = value; }
        }
        /// <summary>
        /// ADEME_U0 and ADEME_U are separate fields, and no relation between them is enforced.
        /// </summary>
        string _ADEME_U0;
        public string ADEME_U0
        {
            get { return _ADEME_U0; }
            set { _ADEME_U0 = value; }
        }
        string _ADEME_U;
        public string ADEME_U
        {
            get { return _ADEME_U; }
            set { _ADEME_U = value; }
        }
        string _Cmb_Isolation_mauvais;
        public string Cmb_Isolation_mauvais
        {
            get { return _Cmb_Isolation_mauvais; }
            set { _Cmb_Isolation_mauvais = value; }
        }
        /// <summary>
        /// The three Detail_Calcul_surface strings close the record. Like every member, each reads
        /// back exactly as last written, or null if never written.
        /// </summary>
        string _Detail_Calcul_surface;
        public string Detail_Calcul_surface
        {
            get { return _Detail_Calcul_surface; }
            set { _Detail_Calcul_surface = value; }
        }
        string _Detail_Calcul_surface_donnant_sur_Sch;
        public string Detail_Calcul_surface_donnant_sur_Sch
        {
            get { return _Detail_Calcul_surface_donnant_sur_Sch; }
            set { _Detail_Calcul_surface_donnant_sur_Sch = value; }
        }
        string _Detail_Calcul_surface_donnant_sur_Sext;
        public string Detail_Calcul_surface_donnant_sur_Sext
        {
            get { return _Detail_Calcul_surface_donnant_sur_Sext; }
            set { _Detail_Calcul_surface_donnant_sur_Sext = value; }
        }
    }
}
