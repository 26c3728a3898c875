using System.Data.Common;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using Newtonsoft.Json;
using Torlavo.Donnees;
using Torlavo.Virtualisation;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One handed-over key, linked to a zone component through ClefComposant. Every value is kept
    /// as text, including Nombre, so no count or range is enforced here.
    /// </summary>
    public class C_Z_EDL_Reperage_Clef
    {
        // champs
        private string _ClefComposant;
        /// <summary>
        /// The fields below are separate from the auto-properties, which keep their own storage.
        /// Writing a property never changes these fields.
        /// </summary>
        private string _Nombre ;
        private string _Numero;
        private string _Observation;
        private string _Sortie;

        // nom de la table
        public static string Table_Z_EDL_Reperage_Clef = C_Virtualisation.T("Z_EDL_Reperage_Clef");

        // constructeur
        public C_Z_EDL_Reperage_Clef()
        {
        }

        /// <summary>
        /// champ ClefComposant, clef du champ Composant de la Fiche/Zone
        /// </summary>
        public string ClefComposant { get; set; }

        /// <summary>
        /// champ Nombre
        /// </summary>
        public string Nombre { get; set; }

        /// <summary>
        /// champ Numero, numero de la Clef
        /// </summary>
        public string Numero { get; set; }

        /// <summary>
        /// champ Observation
        /// </summary>
        public string Observation { get; set; }

        /// <summary>
        /// champ Sortie
        /// </summary>
        public string Sortie { get; set; }
    }
}
