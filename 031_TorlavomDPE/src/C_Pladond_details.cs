/*
 * Defines a flat data holder made only of strings: private fields, each paired by name with a
 * public read-write string property that drops the leading underscore, plus an empty parameterless
 * constructor. No member calls another, so the type needs no call order and has no setup step. The
 * constructor and every accessor carry MethodImplOptions.NoInlining, which stops the JIT from
 * inlining them, so each access stays a real method call that shows up in stack traces and
 * profilers.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.mDPE
{
    /// <summary>
    /// Internal, so only code in the same assembly can create or use it. All fields and properties
    /// are typed string, so any numeric or yes/no meaning a caller gives a value has to be parsed
    /// from, and formatted into, text outside this class.
    /// </summary>
    internal class C_Pladond_details
    {
        /// <summary>
        /// Backing fields follow one pattern: an underscore plus the exact name of the public
        /// property they pair with. When adding a member, keep the field and the property in step
        /// under that naming rule.
        /// </summary>
        private string _type_isolation;

        private string _Cmb_annee_isolation_type;

        private string _Cmb_annee_isolation_2_type;

        private string _lourd;

        private string _verif_icone;

        private string _TxtSurface;

        /// <summary>
        /// Text_donnant_sur_Sext and Text_donnant_sur_Sch (further down) share a prefix and differ
        /// only in their last segment. Each is paired with a Detail_Calcul_surface property at the
        /// end of the class that ends in the same suffix.
        /// </summary>
        private string _Text_donnant_sur_Sext;

        private string _Check_donnant_sur_isole;

        private string _Combo_donnant_sur_justif;

        private string _ComboBox_donnant_sur;

        private string _ComboBox_donnant_sur_refend;

        private string _ComboBox_donnant_sur_nom_donnee;

        private string _ComboBox_donnant_sur_ADEME;

        private string _Cmb_Composant;

        /// <summary>
        /// Chk_isolation_aucune through Chk_isolation_donne_par_annee form a run of fields sharing
        /// the Chk_isolation prefix. Like every other field, each is a plain string, so nothing in
        /// the type restricts which values they may hold.
        /// </summary>
        private string _Chk_isolation_aucune;

        private string _Chk_isolation_IncC;

        private string _Chk_isolation_IncT;

        private string _Chk_isolation_ITE;

        private string _Chk_isolation_ITI;

        private string _Chk_isolation_donne_par_R;

        private string _Chk_isolation_donne_par_annee;

        private string _Cmb_R_isolant;

        private string _Cmb_Epaisseur_isolant;

        /// <summary>
        /// Cmb_annee_isolation and Cmb_annee_isolation_2 each have a companion field ending in
        /// _type near the top of the class, giving two parallel name-and-type pairs.
        /// </summary>
        private string _Cmb_annee_isolation;

        private string _Cmb_annee_isolation_2;

        private string _Chk_TxtUManuel;

        private string _TxtUManuel;

        private string _U_calcule;

        private string _b_calcule;

        private string _b_calcule_ADEME;

        private string _Cmb_libelle_composant;

        private string _Check_libelle_composant;

        private string _Reco_possible;

        private string _Text_donnant_sur_Sch;

        private string _Check_donnant_sur_Sch_isole;

        private string _composant_specifique_u;

        private string _composant_specifique_sav;

        private string _Check_Txt_Descriptif_Manuel;

        private string _Txt_Descriptif_ADEME;

        private string _ADEME_U0;

        private string _ADEME_U;

        private string _Isolation_degradee;

        private string _U_structure_calcule;

        private string _Cmb_Isolation_mauvais;

        private string _Detail_Calcul_surface;

        private string _Detail_Calcul_surface_donnant_sur_Sch;

        private string _Detail_Calcul_surface_donnant_sur_Sext;

        /// <summary>
        /// No field initialisers exist and the constructor body is empty, so a new instance starts
        /// with every string field at the language default of null. Code that reads these values
        /// must handle null as well as empty text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Pladond_details()
        {
        }

        /// <summary>
        /// First of the public properties, all written to one template: a get and a set accessor,
        /// each marked NoInlining on its own. The attribute applies per accessor, so a new property
        /// needs it on both get and set to match the rest.
        /// </summary>
        public string type_isolation
        {
            // NoInlining on a getter means the JIT emits a separate call even for a trivial body,
            // keeping the accessor as its own frame.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_annee_isolation_type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_annee_isolation_2_type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string lourd
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string verif_icone
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string TxtSurface
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// Start of the donnant_sur group that runs through ComboBox_donnant_sur_ADEME. Members
        /// share a prefix but have no link in code, so setting one does not change another.
        /// </summary>
        public string Text_donnant_sur_Sext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Check_donnant_sur_isole
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Combo_donnant_sur_justif
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string ComboBox_donnant_sur
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string ComboBox_donnant_sur_refend
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string ComboBox_donnant_sur_nom_donnee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string ComboBox_donnant_sur_ADEME
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_Composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// Start of the Chk_isolation group of properties, which matches the Chk_isolation fields
        /// one for one and in the same order.
        /// </summary>
        public string Chk_isolation_aucune
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_IncC
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_IncT
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_ITE
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_ITI
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_donne_par_R
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Chk_isolation_donne_par_annee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_R_isolant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_Epaisseur_isolant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_annee_isolation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_annee_isolation_2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// Chk_TxtUManuel and TxtUManuel are next to each other and differ only by the Chk_ prefix,
        /// the same Chk_/Check_ plus base-name pattern seen with Check_libelle_composant beside
        /// Cmb_libelle_composant.
        /// </summary>
        public string Chk_TxtUManuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string TxtUManuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string U_calcule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// b_calcule and b_calcule_ADEME are separate properties. A value stored in one is not
        /// copied into the other by any code in this class.
        /// </summary>
        public string b_calcule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string b_calcule_ADEME
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_libelle_composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Check_libelle_composant
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Reco_possible
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Text_donnant_sur_Sch
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Check_donnant_sur_Sch_isole
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string composant_specifique_u
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string composant_specifique_sav
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Check_Txt_Descriptif_Manuel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Txt_Descriptif_ADEME
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// ADEME_U0 and ADEME_U are independent string properties, and neither is derived from
        /// U_calcule or U_structure_calcule within this class.
        /// </summary>
        public string ADEME_U0
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string ADEME_U
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Isolation_degradee
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string U_structure_calcule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Cmb_Isolation_mauvais
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// Last three properties carry the Detail_Calcul_surface prefix. The two with suffixes
        /// mirror the Sch and Sext suffixes of Text_donnant_sur_Sch and Text_donnant_sur_Sext, and
        /// the unsuffixed one sits beside TxtSurface by name.
        /// </summary>
        public string Detail_Calcul_surface
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        public string Detail_Calcul_surface_donnant_sur_Sch
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        /// <summary>
        /// Final property. Its field is declared last among the fields too, so fields and
        /// properties appear in the same order from top to bottom, which makes it easy to check
        /// that each pair exists.
        /// </summary>
        public string Detail_Calcul_surface_donnant_sur_Sext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }
    }
}
