/*
 * Holds two string values, ref_parties and NomParties, for one C_EP_Consta_Divers entry; no loader
 * for it appears here.
 */
using System.Windows.Forms;
using System.Data.SQLite;
using Torlavo.Controles;
using Torlavo.W2I_Ouverture_interne_1;
using Torlavo.W2I_Ouverture_Ressource_commun;
using Torlavo.W2I_Ouvertures;
using RalsaLin.DAO;
using Torlavo.W2I_Donnees_afferentes;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    class C_EP_Consta_Divers
    {
        string _ref_parties;
        string _NomParties;

        public C_EP_Consta_Divers()
        { }

        /// <summary>
        /// Assigns through the properties; no value is checked, so nulls are stored as given.
        /// </summary>
        public C_EP_Consta_Divers(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }


        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }

        }

    }

}
