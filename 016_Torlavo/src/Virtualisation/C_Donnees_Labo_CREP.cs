/*
 * Plain text holder for one CREP laboratory record: name, contact and a single free-form
 * coordinates field, with no validation.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Labo_CREP
    {
        private String _nom;
        private String _contact;
        private String _coordonnees;

        public C_Donnees_Labo_CREP()
        {
        }

        public String nom
        {
            get { return this._nom; }
            set
            {
                this._nom = value;
            }
        }

        public String contact
        {
            get { return this._contact; }
            set
            {
                this._contact = value;
            }
        }

        /// <summary>
        /// All contact details sit in one unparsed string.
        /// </summary>
        public String coordonnees
        {
            get { return this._coordonnees; }
            set
            {
                this._coordonnees = value;
            }
        }
    }
}
