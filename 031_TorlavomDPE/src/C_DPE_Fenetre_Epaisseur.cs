/*
 * Declares a record type with string properties for a key, a data id, an antecedent link, a name,
 * eighteen value slots and two improvement fields, plus a static holder meant to expose a shared
 * list of such records. Every property getter returns null and every setter drops the assigned
 * value. Retourner_valeur returns null for any field name. The holder's create method does nothing
 * and both of its list properties yield null. A caller therefore reads null from every member,
 * whatever it assigned beforehand and in whatever order it made its calls.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class C_DPE_Fenetre_Epaisseur
    {
        /// <summary>
        /// These are the backing strings named after the public properties. Nothing in this class
        /// assigns them, so each one stays at its default value of null.
        /// </summary>
        private
        string
        _id_clef,
        _id_donnee,
        _id_antecedant,
        _nom_donnee,
        _valeur_donnee_SV_OH_,
        _valeur_donnee_SV_OV_,
        _valeur_donnee_DV_OH_,
        _valeur_donnee_VIR_DV_OH_,
        _valeur_donnee_TV_OH_,
        _valeur_donnee_VIR_TV_OH_,
        _valeur_donnee_DV_OV_,
        _valeur_donnee_VIR_DV_OV_,
        _valeur_donnee_TV_OV_,
        _valeur_donnee_VIR_TV_OV_,
        _valeur_donnee_DV_OH_RA_,
        _valeur_donnee_VIR_DV_OH_RA_,
        _valeur_donnee_TV_OH_RA_,
        _valeur_donnee_VIR_TV_OH_RA_,
        _valeur_donnee_DV_OV_RA_,
        _valeur_donnee_VIR_DV_OV_RA_,
        _valeur_donnee_TV_OV_RA_,
        _valeur_donnee_VIR_TV_OV_RA_,
        _Num_amél;
        /// <summary>
        /// _Améliorer_par is declared apart from the other fields but is also a string that nothing
        /// here sets, so it holds null.
        /// </summary>
        private
        string
        _Améliorer_par;
        /// <summary>
        /// The parameterless constructor does no initialisation, so a new instance starts with
        /// every field null.
        /// </summary>
        public
        C_DPE_Fenetre_Epaisseur()
        {
        }
        /// <summary>
        /// Each property below follows the same pattern: the getter returns null and the setter
        /// discards its value. Writing "x" and then reading the property back yields null, not "x".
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
        /// The valeur_donnee_ properties, from this one down to valeur_donnee_VIR_TV_OV_RA_, are
        /// eighteen string slots with the same null getter and empty setter. None of them
        /// validates, trims or converts its input.
        /// </summary>
        public
        string
        valeur_donnee_SV_OH_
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
        valeur_donnee_SV_OV_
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
        valeur_donnee_DV_OH_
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
        valeur_donnee_VIR_DV_OH_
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
        valeur_donnee_TV_OH_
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
        valeur_donnee_VIR_TV_OH_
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
        valeur_donnee_DV_OV_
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
        valeur_donnee_VIR_DV_OV_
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
        valeur_donnee_TV_OV_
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
        valeur_donnee_VIR_TV_OV_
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
        /// The _RA_ properties repeat the eight DV and TV combinations of the group above with an
        /// extra suffix, and they behave the same way.
        /// </summary>
        public
        string
        valeur_donnee_DV_OH_RA_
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
        valeur_donnee_VIR_DV_OH_RA_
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
        valeur_donnee_TV_OH_RA_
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
        valeur_donnee_VIR_TV_OH_RA_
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
        valeur_donnee_DV_OV_RA_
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
        valeur_donnee_VIR_DV_OV_RA_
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
        valeur_donnee_TV_OV_RA_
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
        valeur_donnee_VIR_TV_OV_RA_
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
        /// Num_amél and Améliorer_par keep their accented identifiers, so callers must spell them
        /// with the é. C# matches names character for character.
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
        /// <summary>
        /// Retourner_valeur returns null for any Champ, including null, an empty string or an
        /// unknown name. It reads neither the properties nor the fields.
        /// </summary>
        public
        string
        Retourner_valeur(string Champ)
        {
            return null;
        }
    }
    /// <summary>
    /// This is a static holder for a list of C_DPE_Fenetre_Epaisseur records. Its only state is one
    /// static field, so every instance and every caller share it.
    /// </summary>
    class Liste_DPE_Fenetre_Epaisseur
    {
        /// <summary>
        /// This is the shared list reference. Nothing in this class assigns it, so it stays null.
        /// </summary>
        static
        List<C_DPE_Fenetre_Epaisseur>
        _DPE_Fenetre_Epaisseur;
        /// <summary>
        /// The instance constructor is empty. Every other member is static, so creating an instance
        /// affects nothing.
        /// </summary>
        public
        Liste_DPE_Fenetre_Epaisseur()
        {
        }
        /// <summary>
        /// Creer_DPE_Fenetre_Epaisseur has an empty body, so calling it any number of times, before
        /// or after the properties, changes nothing.
        /// </summary>
        public static
        void
        Creer_DPE_Fenetre_Epaisseur()
        {
        }
        /// <summary>
        /// The getter returns null and the setter ignores the assigned list. Callers must check for
        /// null before iterating or reading Count.
        /// </summary>
        public static List<C_DPE_Fenetre_Epaisseur> DPE_Fenetre_Epaisseur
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
        /// The _SansCreation variant has the same null getter and empty setter as
        /// DPE_Fenetre_Epaisseur, so the two behave identically.
        /// </summary>
        public static List<C_DPE_Fenetre_Epaisseur> DPE_Fenetre_Epaisseur_SansCreation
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
