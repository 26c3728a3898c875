/*
 * Holds one pair of strings, id and nom. The two-argument constructor sets both through the
 * properties, and the parameterless one leaves both null until assigned.
 */
using MySql.Data.MySqlClient;
using System.Windows.Forms;
using XML_Tchookit;
using Torlavo.Fonctions_Modules;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Appareils_Sources
    {
       private string _id;     
       private string _nom;    

        public C_CREP_Appareils_Sources()
        {
        }

        public C_CREP_Appareils_Sources(string __id, string __nom)
        {
            id = __id;
            nom = __nom;
        }

        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        public string nom
        {
            get { return _nom; }
            set { _nom = value; }
        }        
    }
}
