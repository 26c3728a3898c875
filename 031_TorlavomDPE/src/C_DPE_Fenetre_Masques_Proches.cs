/*
 * Declares a string-only record with key, data id, antecedent, name, value and photo properties.
 * Every getter returns null and every setter discards its input, so an instance carries no data
 * through its properties.
 */
namespace Torlavo.mDPE
{
    class C_DPE_Fenetre_Masques_Proches
    {
        /// <summary>
        /// These six backing strings are never assigned, so they stay null. Unlike the neighbouring
        /// window types, this class has no list holder and no Retourner_valeur method.
        /// </summary>
        private
        string
        _id_clef,
        _id_donnee,
        _id_antecedant,
        _nom_donnee,
        _valeur_donnee,
        _valeur_photo;
        public
        C_DPE_Fenetre_Masques_Proches()
        {
        }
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
        /// <summary>
        /// valeur_photo follows the same pattern: an assigned photo value is dropped and reading it
        /// gives null.
        /// </summary>
        public
        string
        valeur_photo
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
