/*
 * Holds a flat set of string values, one per public property, plus an untyped object reference,
 * and does nothing beyond storing and returning them. Each property is an independent
 * auto-implemented string, so numbers, states and longer text all travel as plain text, and
 * callers do any parsing or checking. Every accessor is marked NoInlining, so the JIT keeps each
 * get and set as a separate call. The private underscore fields have the same names as the
 * properties but sit apart from them, and type_isolation() is the only member that reads one of
 * them.
 */
using System.Runtime.CompilerServices;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No constructor is declared, so a new instance starts with every string member and
    /// Class_C_Calcul set to null. Callers must set or null-check each value before using it.
    /// </summary>
    public class C_DPE2020_Plafond_details
    {
        /// <summary>
        /// Because it is typed as object, it can hold any reference, and callers must cast it back
        /// to the type they stored. No member of this class reads or assigns it.
        /// </summary>
        public object Class_C_Calcul;

        /// <summary>
        /// The private fields from here down are not the backing stores of the same-named
        /// properties below. Those properties are auto-implemented with their own hidden storage,
        /// so assigning TxtSurface, for example, leaves _TxtSurface unchanged.
        /// </summary>
        private string _type_isolation;

        private string _type_configuration;

        private string _Cmb_annee_isolation_type;

        private string _verif_icone;

        private string _TxtSurface;

        private string _Text_donnant_sur_Sext;

        private string _Check_donnant_sur_isole;

        private string _Combo_donnant_sur_justif;

        private string _ComboBox_donnant_sur;

        private string _ComboBox_donnant_sur_refend;

        private string _ComboBox_donnant_sur_nom_donnee;

        private string _Cmb_Composant;

        private string _Chk_isolation_aucune;

        private string _Chk_isolation_Inc;

        private string _Chk_isolation_ITE;

        private string _Chk_isolation_ITI;

        private string _Chk_isolation_donne_par_R;

        private string _Chk_isolation_donne_par_annee;

        private string _Cmb_R_isolant;

        private string _Cmb_Epaisseur_isolant;

        private string _Cmb_annee_isolation;

        private string _Chk_TxtUManuel;

        private string _TxtUManuel;

        private string _U_calcule;

        private string _b_calcule;

        private string _Cmb_libelle_composant;

        private string _Check_libelle_composant;

        private string _Reco_possible;

        private string _Text_donnant_sur_Sch;

        private string _Check_donnant_sur_Sch_isole;

        private string _composant_specifique_u;

        private string _composant_specifique_sav;

        private string _Check_Txt_Descriptif_Manuel;

        private string _Txt_Descriptif_ADEME;

        private string _Isolation_degradee;

        private string _Calcul_Composant_xml;

        private string _Cmb_Isolation_mauvais;

        private string _Detail_Calcul_surface;

        private string _Detail_Calcul_surface_donnant_sur_Sch;

        private string _Detail_Calcul_surface_donnant_sur_Sext;

        private string _Cmb_annee_renovation_type;

        private string _Cmb_annee_renovation;

        private string _Cmb_Materiaux_lourd;

        private string _suface_Data_pieces;

        private string _lourd_materiaux;

        private string _Cmb_inertie_lourd;

        private string _lourd_inertie;

        private string _IsAncien;

        private string _Cmb_Composant_Txt;

        private string _Cmb_Composant_Manuel;

        private string _Check_donnant_sur_ETS_isole;

        private string _Check_donnant_sur_Etat_isolation_inconnue;

        private string _Chk_veranda_N;

        private string _Chk_veranda_S;

        private string _Chk_veranda_EO;

        private string _Txt_veranda_data;

        private string _SurfaceFinaleComposant;

        private string _data_fiche_technique;

        /// <summary>
        /// NoInlining keeps the JIT from inlining this call, the same as for the property
        /// accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string type_isolation()
        {
            // Returns the private field directly rather than a property, so no property setter in
            // this class changes its result, type_isolation_justif included. It gives null while
            // the field has never been written.
            return _type_isolation;
        }

        public string type_isolation_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string type_configuration { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_annee_isolation_type { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_annee_renovation_type { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_annee_renovation { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Materiaux_lourd { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string suface_Data_pieces { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string lourd_materiaux { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_inertie_lourd { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string lourd_inertie { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// It is typed string despite its name, so a yes/no state is compared as text, and "True"
        /// and "true" differ under ordinary string equality.
        /// </summary>
        public string IsAncien { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string verif_icone { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Stored as given, with no culture-aware conversion, so "12,5" and "12.5" are both kept
        /// exactly as written, and the caller that parses the value decides what it means.
        /// </summary>
        public string TxtSurface { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Text_donnant_sur_Sext { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_isole { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Combo_donnant_sur_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string ComboBox_donnant_sur { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string ComboBox_donnant_sur_refend { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string ComboBox_donnant_sur_nom_donnee { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Composant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Composant_Txt { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Composant_Manuel { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Chk_isolation_aucune, Chk_isolation_Inc, Chk_isolation_ITE and Chk_isolation_ITI are
        /// separate strings. Nothing here makes them exclude each other, so several can hold values
        /// at once.
        /// </summary>
        public string Chk_isolation_aucune { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_isolation_Inc { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_isolation_ITE { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_isolation_ITI { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Chk_isolation_donne_par_R and Chk_isolation_donne_par_annee are not linked to
        /// Cmb_R_isolant, Cmb_Epaisseur_isolant or Cmb_annee_isolation. Setting any one of them
        /// leaves the others as they were.
        /// </summary>
        public string Chk_isolation_donne_par_R { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_isolation_donne_par_annee { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_R_isolant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Epaisseur_isolant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_annee_isolation { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Chk_TxtUManuel and TxtUManuel are independent. Setting one does not change the other, so
        /// calling code must keep any link between them.
        /// </summary>
        public string Chk_TxtUManuel { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string TxtUManuel { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// U_calcule and b_calcule are plain stored text. Nothing here recalculates them when
        /// TxtSurface, Cmb_R_isolant or any other property changes, so they keep their last
        /// assigned values until calling code writes them again.
        /// </summary>
        public string U_calcule { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string b_calcule { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_libelle_composant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_libelle_composant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Reco_possible { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Text_donnant_sur_Sch { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_Sch_isole { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_ETS_isole { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_Etat_isolation_inconnue { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Each *_justif property stands alone. Clearing Check_donnant_sur_isole, for example,
        /// leaves Check_donnant_sur_isole_justif as it was.
        /// </summary>
        public string Check_donnant_sur_isole_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_Sch_isole_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_donnant_sur_ETS_isole_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string veranda_orientation_justif { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Chk_veranda_N, Chk_veranda_S and Chk_veranda_EO are three separate strings with no rule
        /// tying them together. The class accepts any combination, including all three set or none.
        /// </summary>
        public string Chk_veranda_N { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_veranda_S { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Chk_veranda_EO { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Held as one string next to the three veranda values and not derived from them. Changing
        /// Chk_veranda_N does not update it.
        /// </summary>
        public string Txt_veranda_data { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string composant_specifique_u { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string composant_specifique_sav { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Check_Txt_Descriptif_Manuel { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Txt_Descriptif_ADEME { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Isolation_degradee { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Kept as one opaque string. The class does not parse or validate its contents, so any
        /// text is stored and returned unchanged.
        /// </summary>
        public string Calcul_Composant_xml { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Cmb_Isolation_mauvais { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// The three Detail_Calcul_surface strings are stored separately from TxtSurface,
        /// Text_donnant_sur_Sch and Text_donnant_sur_Sext. Nothing keeps these six values
        /// consistent with one another.
        /// </summary>
        public string Detail_Calcul_surface { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Detail_Calcul_surface_donnant_sur_Sch { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string Detail_Calcul_surface_donnant_sur_Sext { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Not derived from the surface properties above. It holds whatever was last assigned, and
        /// null on a new instance.
        /// </summary>
        public string SurfaceFinaleComposant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// As with every property here, get returns exactly the last value passed to set. Setting
        /// it has no side effects on any other member.
        /// </summary>
        public string data_fiche_technique { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }
    }
}
