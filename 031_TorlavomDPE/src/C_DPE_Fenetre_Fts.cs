/*
 * Declares a record type with string properties for a key, a window type id, an antecedent link, a
 * type name and the SV, DV and TV values, each with _ADEME and _VIR variants. A static holder is
 * meant to expose a shared list of these records. Every getter returns null, every setter discards
 * its value, and Retourner_valeur returns null for any name. The holder's create method does
 * nothing and its list properties yield null.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Fenetre_Fts
    {
        /// <summary>
        /// There are fourteen backing strings, one for each public property. No member writes them,
        /// so all of them stay null.
        /// </summary>
        private
        string
        _id_clef,
        _id_type_fenetre,
        _id_antecedant,
        _type_fenetre,
        _SV,
        _SV_ADEME,
        _DV,
        _DV_ADEME,
        _DV_VIR,
        _DV_VIR_ADEME,
        _TV,
        _TV_ADEME,
        _TV_VIR,
        _TV_VIR_ADEME;
        /// <summary>
        /// The constructor is empty, so a new instance has every field null.
        /// </summary>
        public
        C_DPE_Fenetre_Fts()
        {
        }
        /// <summary>
        /// Like every property in this class, id_clef returns null on read and drops the value on
        /// write.
        /// </summary>
        public
        string
        id_clef
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        id_type_fenetre
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        id_antecedant
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        type_fenetre
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        /// <summary>
        /// SV, DV and TV each come with an _ADEME counterpart, and DV and TV also have _VIR and
        /// _VIR_ADEME forms. Each of these properties returns null independently of the others.
        /// </summary>
        public
        string
        SV
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        SV_ADEME
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        DV
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        DV_ADEME
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        DV_VIR
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        DV_VIR_ADEME
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        TV
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        TV_ADEME
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        TV_VIR
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public
        string
        TV_VIR_ADEME
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        /// <summary>
        /// Retourner_valeur ignores Champ and returns null, even when the name matches a property
        /// such as "DV".
        /// </summary>
        public
        string
        Retourner_valeur(string Champ)
        {
            return null;
        }
    }
    /// <summary>
    /// This static holder for C_DPE_Fenetre_Fts records keeps its state in one static field that
    /// every caller shares.
    /// </summary>
    class Liste_DPE_Fenetre_Fts
    {
        static
        List<C_DPE_Fenetre_Fts>
        _DPE_Fenetre_Fts;
        public
        Liste_DPE_Fenetre_Fts()
        {
        }
        /// <summary>
        /// Creer_DPE_Fenetre_Fts has an empty body, so calling it does not fill the list.
        /// </summary>
        public static
        void
        Creer_DPE_Fenetre_Fts()
        {
        }
        /// <summary>
        /// Both list properties return null and ignore assignments, so a caller that sets a list
        /// and reads it back still gets null.
        /// </summary>
        public static List<C_DPE_Fenetre_Fts> DPE_Fenetre_Fts
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public static List<C_DPE_Fenetre_Fts> DPE_Fenetre_Fts_SansCreation
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
    }
}
