/*
 * Holds one floor component's values as text fields for other code to fill in and read, with no
 * calculation of its own. Each public property is a string auto-property that keeps exactly what
 * it is given, including null or empty text, and does no validation or conversion. No property is
 * derived from another, so setting one never changes the others, and the properties can be set and
 * read in any order. The constructor assigns nothing, so every property and field starts out null.
 * The one method, type_isolation, returns null without reading any state.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_DPE2020_Plancher_details
    {
        /// <summary>
        /// Typed as object, so it accepts a value of any type and callers must cast what they read
        /// back. It is a plain public field rather than a property, so any holder of the instance
        /// can replace it. It starts as null.
        /// </summary>
        public object Class_C_Calcul;

        private string _SurfaceFinaleComposant;

        private string _suface_Data_pieces;

        private string _type_isolation;

        private string _Deux_S_sur_P;

        private string _verif_icone;

        private string _TxtSurface;

        private string _Text_donnant_sur_Sext;

        private string _Text_donnant_sur_SPb;

        private string _Check_donnant_sur_isole;

        private string _Combo_donnant_sur_justif;

        private string _Text_perimetre_sur_Sext;

        private string _ComboBox_donnant_sur;

        private string _ComboBox_donnant_sur_nom_donnee;

        private string _ComboBox_donnant_sur_refend;

        private string _Cmb_Composant;

        private string _Chk_isolation_aucune;

        private string _Chk_isolation_Inc;

        private string _Chk_isolation_ITE;

        private string _Chk_isolation_ITI;

        private string _Chk_isolation_donne_par_R;

        private string _Chk_isolation_donne_par_annee;

        private string _Chk_isolation_donne_par_e;

        private string _Cmb_R_isolant;

        private string _Cmb_Epaisseur_isolant;

        private string _Cmb_annee_isolation;

        private string _Cmb_annee_isolation_type;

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

        private string _Cmb_Isolation_mauvais;

        private string _Detail_Calcul_surface;

        private string _Cmb_Materiaux_lourd;

        private string _lourd_materiaux;

        private string _Cmb_inertie_lourd;

        private string _lourd_inertie;

        private string _IsAncien;

        private string _Cmb_Composant_Txt;

        private string _Cmb_Composant_Manuel;

        private string _Cmb_annee_renovation_type;

        private string _Cmb_annee_renovation;

        private string _Calcul_Composant_xml;

        private string _Check_donnant_sur_ETS_isole;

        private string _Check_donnant_sur_Etat_isolation_inconnue;

        private string _Chk_veranda_N;

        private string _Chk_veranda_S;

        private string _Chk_veranda_EO;

        private string _Txt_veranda_data;

        private string _Detail_Calcul_surface_donnant_sur_Sch;

        private string _Detail_Calcul_surface_donnant_sur_Sext;

        private string _Detail_Calcul_surface_donnant_sur_SPb;

        private string _Detail_Calcul_surface_donnant_sur_Perimetre;

        private string _data_fiche_technique;

        /// <summary>
        /// Both compact properties behave like the longer ones below: plain storage with NoInlining
        /// on each accessor. The public names, including the spelling suface_Data_pieces, are what
        /// other code binds to, so renaming either one breaks every caller that uses the old name.
        /// </summary>
        public string SurfaceFinaleComposant { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        public string suface_Data_pieces { [MethodImpl(MethodImplOptions.NoInlining)] get; [MethodImpl(MethodImplOptions.NoInlining)] set; }

        /// <summary>
        /// Sets no values, so a property read before any assignment yields null, not an empty
        /// string. Callers that concatenate or compare these values should handle null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_DPE2020_Plancher_details()
        {
        }

        /// <summary>
        /// A method, not a property. It returns null on every call and reads neither
        /// type_isolation_justif nor any field, so anything stored elsewhere in the class never
        /// appears in its result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string type_isolation()
        {
            return null;
        }

        /// <summary>
        /// NoInlining stops the JIT from folding these accessors into their callers, so each get or
        /// set stays a separate method call. The value itself is stored and returned unchanged.
        /// </summary>
        public string type_isolation_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// This value and lourd_materiaux are stored separately; assigning one leaves the other as
        /// it was.
        /// </summary>
        public string Cmb_Materiaux_lourd
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string lourd_materiaux
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Kept apart from lourd_inertie in the same way, with no syncing between the pair.
        /// </summary>
        public string Cmb_inertie_lourd
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string lourd_inertie
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string IsAncien
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Held as text, so any numeric meaning is parsed by the reader. For example, "0,8" and
        /// "0.8" are kept exactly as written, and which one parses depends on the culture the
        /// caller uses.
        /// </summary>
        public string Deux_S_sur_P
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string verif_icone
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Independent of SurfaceFinaleComposant and of every Detail_Calcul_surface value; changing
        /// this text does not recompute any of them.
        /// </summary>
        public string TxtSurface
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Text_donnant_sur_Sext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Text_donnant_sur_SPb
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_donnant_sur_isole
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Combo_donnant_sur_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Text_perimetre_sur_Sext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// This value and ComboBox_donnant_sur_nom_donnee are separate strings; the class does not
        /// check that they refer to the same entry.
        /// </summary>
        public string ComboBox_donnant_sur
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string ComboBox_donnant_sur_nom_donnee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string ComboBox_donnant_sur_refend
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Cmb_Composant, Cmb_Composant_Txt and Cmb_Composant_Manuel are three separate strings;
        /// setting one neither clears nor overwrites the other two.
        /// </summary>
        public string Cmb_Composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_Composant_Txt
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_Composant_Manuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Each Chk_ value is a string rather than a bool, so the class does not limit it to two
        /// states. Null, empty text and any other text are all kept, and several of these values
        /// can be set at once with nothing here to stop it.
        /// </summary>
        public string Chk_isolation_aucune
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_Inc
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_ITE
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_ITI
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_donne_par_R
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_donne_par_annee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_isolation_donne_par_e
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// The values below are stored as text, so a number entered as "2,5" comes back as "2,5".
        /// Any conversion and range check is left to the caller.
        /// </summary>
        public string Cmb_R_isolant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_Epaisseur_isolant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// The year value and its _type partner are stored independently, and the same holds for
        /// the renovation pair further down.
        /// </summary>
        public string Cmb_annee_isolation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_annee_isolation_type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_annee_renovation_type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_annee_renovation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Chk_TxtUManuel is not linked to TxtUManuel or U_calcule: setting the check does not
        /// select which value a reader uses, and storing a manual value does not replace U_calcule.
        /// </summary>
        public string Chk_TxtUManuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string TxtUManuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string U_calcule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Kept as an opaque string; the class never parses it or checks that it is well-formed
        /// XML, so malformed text is stored and returned like any other value.
        /// </summary>
        public string Calcul_Composant_xml
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Stored apart from U_calcule, with no computation tying the two together.
        /// </summary>
        public string b_calcule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_libelle_composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_libelle_composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Reco_possible
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Text_donnant_sur_Sch
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Each isolation check for a donnant_sur case has its own _justif partner further down;
        /// the pairs are not cross-checked, so a check can be set while its justification stays
        /// null.
        /// </summary>
        public string Check_donnant_sur_Sch_isole
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_donnant_sur_ETS_isole
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_donnant_sur_Etat_isolation_inconnue
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// These _justif strings are independent of the checks they sit beside and of
        /// Combo_donnant_sur_justif.
        /// </summary>
        public string Check_donnant_sur_isole_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_donnant_sur_Sch_isole_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Check_donnant_sur_ETS_isole_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string veranda_orientation_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// The three Chk_veranda_ values, veranda_orientation_justif and Txt_veranda_data are five
        /// separate strings. Nothing here keeps them consistent or limits how many of the checks
        /// are filled in.
        /// </summary>
        public string Chk_veranda_N
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_veranda_S
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Chk_veranda_EO
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Txt_veranda_data
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// These four Detail_Calcul_surface_donnant_sur_ strings and Detail_Calcul_surface are
        /// stored separately; updating one does not rebuild the others.
        /// </summary>
        public string Detail_Calcul_surface_donnant_sur_Sch
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Detail_Calcul_surface_donnant_sur_Sext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Detail_Calcul_surface_donnant_sur_SPb
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Detail_Calcul_surface_donnant_sur_Perimetre
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Two separate strings; the class does not copy one into the other.
        /// </summary>
        public string composant_specifique_u
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string composant_specifique_sav
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Not tied to Txt_Descriptif_ADEME; the class does not choose between a manual description
        /// and this text.
        /// </summary>
        public string Check_Txt_Descriptif_Manuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Txt_Descriptif_ADEME
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Stored apart from Cmb_Isolation_mauvais, with no check that the two agree.
        /// </summary>
        public string Isolation_degradee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Cmb_Isolation_mauvais
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Detail_Calcul_surface
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Stored as given, like every other property; the class never reads or interprets this
        /// text.
        /// </summary>
        public string data_fiche_technique
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

    }
}
