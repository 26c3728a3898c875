/*
 * Plain text holder for one laboratory record: identifier, name, COFRAQ reference, street address
 * and a combined postcode-and-town field, with no validation or logic.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Labo_Amiante
    {
        /// <summary>
        /// The identifier is text, not a number.
        /// </summary>
        private String _Id;
        private String _nom;
        private String _COFRAQ;
        private String _adresse;
        private String _CP_VILLE;

        public C_Donnees_Labo_Amiante()
        {
        }

        public String Id
        {
            get { return this._Id; }
            set
            {
                this._Id = value;
            }
        }

        public String nom
        {
            get { return this._nom; }
            set
            {
                this._nom = value;
            }
        }

        public String COFRAQ
        {
            get { return this._COFRAQ; }
            set
            {
                this._COFRAQ = value;
            }
        }

        public String adresse
        {
            get { return this._adresse; }
            set
            {
                this._adresse = value;
            }
        }

        /// <summary>
        /// Postcode and town share one field; nothing here splits them apart.
        /// </summary>
        public String CP_VILLE
        {
            get { return this._CP_VILLE; }
            set
            {
                this._CP_VILLE = value;
            }
        }
    }
}
