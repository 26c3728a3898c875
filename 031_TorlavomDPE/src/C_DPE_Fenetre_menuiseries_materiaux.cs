/*
 * Declares a record type with string properties for a key, a data id, an antecedent link, a value,
 * a name and two improvement fields, plus a static holder meant to expose a shared list of these
 * records. Every property getter returns null and every setter discards its value. The holder's
 * create method does nothing and both of its list properties yield null, so callers see null
 * whichever member they use first.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Fenetre_menuiseries_materiaux
    {
        /// <summary>
        /// Backing strings for the properties. Nothing in this class writes them, so each one stays
        /// null.
        /// </summary>
        private
        string
        _id_clef,
        _id_donnee,
        _id_antecedant,
        _valeur_donnee,
        _nom_donnee,
        _Num_amél;
        /// <summary>
        /// _Améliorer_par is declared separately but is also never set, so it remains null.
        /// </summary>
        private
        string
        _Améliorer_par;
        /// <summary>
        /// The constructor performs no setup, so all fields start as null.
        /// </summary>
        public
        C_DPE_Fenetre_menuiseries_materiaux()
        {
        }
        /// <summary>
        /// Each property in this class returns null on read and ignores the value on write, so a
        /// round trip loses the value.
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
        id_donnee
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
        valeur_donnee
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
        nom_donnee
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
        /// Num_amél and Améliorer_par must be referenced with the accented é exactly as declared.
        /// </summary>
        public
        string
        Num_amél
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
        Améliorer_par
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
    /// <summary>
    /// This static holder's only state is one shared list field, which nothing here assigns, so it
    /// is null.
    /// </summary>
    class Liste_DPE_Fenetre_menuiseries_materiaux
    {
        static
        List<C_DPE_Fenetre_menuiseries_materiaux>
        _DPE_Fenetre_menuiseries_materiaux;
        public
        Liste_DPE_Fenetre_menuiseries_materiaux()
        {
        }
        /// <summary>
        /// Creer_DPE_Fenetre_menuiseries_materiaux has an empty body, so it neither builds the list
        /// nor changes any state.
        /// </summary>
        public static
        void
        Creer_DPE_Fenetre_menuiseries_materiaux()
        {
        }
        /// <summary>
        /// This property and its _SansCreation twin share the same body: the getter returns null
        /// and the setter ignores the list. Callers must check for null before use.
        /// </summary>
        public static List<C_DPE_Fenetre_menuiseries_materiaux> DPE_Fenetre_menuiseries_materiaux
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        public static List<C_DPE_Fenetre_menuiseries_materiaux> DPE_Fenetre_menuiseries_materiaux_SansCreation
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
