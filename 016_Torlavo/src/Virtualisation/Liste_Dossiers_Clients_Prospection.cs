/*
 * Keeps the program-wide static list of prospection entries in one field.
 * Creer_Liste_Dossiers_Clients_Prospection puts an empty list there the first time it runs. After
 * that, both properties return that same list object, so items added through either are seen by
 * every caller.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
    public class Liste_Dossiers_Clients_Prospection
    {
        private static List<C_Dossiers_Clients_Prospection> _Dossiers_Clients_Prospection = null;
        /// <summary>
        /// Skips creation once a list exists, so calling it again never discards entries.
        /// </summary>
        public static void Creer_Liste_Dossiers_Clients_Prospection()
        {
            if (Liste_Dossiers_Clients_Prospection._Dossiers_Clients_Prospection == null)
            {
                Liste_Dossiers_Clients_Prospection.Dossiers_Clients_Prospection = new List<C_Dossiers_Clients_Prospection>();               
            }
        }
        public static List<C_Dossiers_Clients_Prospection> Dossiers_Clients_Prospection
        {
            get
            {
                return _Dossiers_Clients_Prospection;
            }
            set
            {
                _Dossiers_Clients_Prospection = value;
            }
        }
        /// <summary>
        /// Reads the field without creating anything; before creation or an assignment it returns
        /// null.
        /// </summary>
        public static List<C_Dossiers_Clients_Prospection> Dossiers_Clients_Prospection_SansCreation
        {
            get
            {
                List<C_Dossiers_Clients_Prospection> _local;
                _local = _Dossiers_Clients_Prospection;
                return _local;
            }
            set
            {
                _Dossiers_Clients_Prospection = value;
            }
        }
        public static void Sauvegarder_liste()
        {
        }
    }
}
