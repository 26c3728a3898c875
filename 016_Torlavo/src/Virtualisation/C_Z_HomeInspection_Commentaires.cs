/*
 * Describes one inspection comment as a flat set of strings: keys linking it to its own record, a
 * criteria record and a section, a name with summary and details text, a photo, cost values and a
 * group of check flags. Every public value except Section sits behind a get/set property over a
 * private field, with no validation or conversion, so keeping keys and flags consistent is the
 * caller's job. Section is a public field instead and is read and written directly. An instance
 * starts empty and is filled by assigning properties in any order.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_HomeInspection_Commentaires
    {
        /// <summary>
        /// Unlike the other values, Section is a public field rather than a property; it is
        /// separate from ClefComposant_Section, and nothing here keeps the two in step.
        /// </summary>
        public string Section;

        private string _ClefComposant;

        private string _ClefComposant_Criteres;

        private string _ClefComposant_Section;

        private string _Nom_Commentaires;

        private string _Summary;

        private string _Details;

        private string _Photo;

        private string _Couts;

        private string _CoutsXML;

        private string _CoutsDetails;

        private string _Chk_Positiv;

        private string _Chk_Monitor;

        private string _Chk_Repare;

        private string _Chk_Improvement;

        private string _Chk_add_summary;

        private string _Localication;

        private string _chk_Add_To_WindMit;

        private string _chk_Add_To_4PT;

        private string _chk_Add_To_WDO;

        private string _chk_inactif;

        private string Trie_index_section;

        private string Trie_index_nom_commentaires;

        private int Trie_index;

        /// <summary>
        /// Assigns nothing, so every string member starts as null and Trie_index starts at 0.
        /// </summary>
        public C_Z_HomeInspection_Commentaires()
        {
        }

        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }

        /// <summary>
        /// Holds the key of a criteria record as plain text; the setter does not check that such a
        /// record exists, so an unknown key or null is accepted.
        /// </summary>
        public string ClefComposant_Criteres
        {
            get
            {
                return _ClefComposant_Criteres;
            }
            set
            {
                _ClefComposant_Criteres = value;
            }
        }

        /// <summary>
        /// Same rule as ClefComposant_Criteres: the section key is stored as given, with no lookup
        /// or format check.
        /// </summary>
        public string ClefComposant_Section
        {
            get
            {
                return _ClefComposant_Section;
            }
            set
            {
                _ClefComposant_Section = value;
            }
        }

        public string Nom_Commentaires
        {
            get
            {
                return _Nom_Commentaires;
            }
            set
            {
                _Nom_Commentaires = value;
            }
        }

        public string Summary
        {
            get
            {
                return _Summary;
            }
            set
            {
                _Summary = value;
            }
        }

        /// <summary>
        /// Stored as a string like every Chk_ and chk_ member, so a flag holds whatever text
        /// callers write; no boolean conversion happens here, and an unset flag reads back as null.
        /// </summary>
        public string Chk_add_summary
        {
            get
            {
                return _Chk_add_summary;
            }
            set
            {
                _Chk_add_summary = value;
            }
        }

        public string Details
        {
            get
            {
                return _Details;
            }
            set
            {
                _Details = value;
            }
        }

        public string Photo
        {
            get
            {
                return _Photo;
            }
            set
            {
                _Photo = value;
            }
        }

        /// <summary>
        /// Couts, CoutsXML and CoutsDetails are independent strings; setting one does not update
        /// the others, so code that changes costs must set each one it relies on.
        /// </summary>
        public string Couts
        {
            get
            {
                return _Couts;
            }
            set
            {
                _Couts = value;
            }
        }

        /// <summary>
        /// Raw XML text kept unparsed; malformed content is stored and returned unchanged.
        /// </summary>
        public string CoutsXML
        {
            get
            {
                return _CoutsXML;
            }
            set
            {
                _CoutsXML = value;
            }
        }

        public string CoutsDetails
        {
            get
            {
                return _CoutsDetails;
            }
            set
            {
                _CoutsDetails = value;
            }
        }

        public string Chk_Positiv
        {
            get
            {
                return _Chk_Positiv;
            }
            set
            {
                _Chk_Positiv = value;
            }
        }

        public string Chk_Monitor
        {
            get
            {
                return _Chk_Monitor;
            }
            set
            {
                _Chk_Monitor = value;
            }
        }

        public string Chk_Repare
        {
            get
            {
                return _Chk_Repare;
            }
            set
            {
                _Chk_Repare = value;
            }
        }

        public string Chk_Improvement
        {
            get
            {
                return _Chk_Improvement;
            }
            set
            {
                _Chk_Improvement = value;
            }
        }

        /// <summary>
        /// The three chk_Add_To_ flags use a lowercase prefix, unlike the Chk_ group, but are
        /// stored the same way, as unconverted strings.
        /// </summary>
        public string chk_Add_To_WindMit
        {
            get
            {
                return _chk_Add_To_WindMit;
            }
            set
            {
                _chk_Add_To_WindMit = value;
            }
        }

        public string chk_Add_To_4PT
        {
            get
            {
                return _chk_Add_To_4PT;
            }
            set
            {
                _chk_Add_To_4PT = value;
            }
        }

        public string chk_Add_To_WDO
        {
            get
            {
                return _chk_Add_To_WDO;
            }
            set
            {
                _chk_Add_To_WDO = value;
            }
        }

        /// <summary>
        /// The name is kept as spelled; Localication is the only accessor for its backing field, so
        /// callers must use this exact spelling.
        /// </summary>
        public string Localication
        {
            get
            {
                return _Localication;
            }
            set
            {
                _Localication = value;
            }
        }

        /// <summary>
        /// A text flag like the others; nothing in this class filters, hides or skips an instance
        /// because of its value.
        /// </summary>
        public string chk_inactif
        {
            get
            {
                return _chk_inactif;
            }
            set
            {
                _chk_inactif = value;
            }
        }

        public static void Trier_ClefComposant_Resume(ref List<C_Z_HomeInspection_Commentaires> _liste)
        {
        }

        private static C_Z_HomeInspection_Criteres Recuperer_Index_HomeInspection_Criteres_DansCollection(string _ClefComosant)
        {
            return null;
        }

        private static int Recuperer_Index_HomeInspection_Section_DansCollection(string _ClefComosant)
        {
            return 0;
        }

        public string Resultats()
        {
            return null;
        }
    }
}
