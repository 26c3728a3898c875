using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using System.Data;
using MySql.Data.MySqlClient;
using System.Data.SQLite;
using Newtonsoft.Json;
using Torlavo.Donnees;
using Torlavo.Virtualisation;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One annexed plan image of a zone: file name, folder, relative access path and the title
    /// shown with it. Lists of these are ordered through Trier_id_classement_champs before
    /// documents are composed.
    /// </summary>
    public class C_Z_EDL_Annexes
    {
        // Tri personnalisé 

        // Trier par id_classement_champs avant composition documents 



        // champs
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Plan;
        private string _Repertoire_plan;
        private string _Acces_relatif_plan;
        private string _Plan_titre;


        /// <summary>
        /// Ranking key that sets the order of annexed plans when documents are composed. It is held
        /// as text, not as a number.
        /// </summary>
        public string id_classement_champs
        {
            get
            {
                return this._id_classement_champs;
            }
            set
            {
                this._id_classement_champs = value;
            }
        }
        /// <summary>
        /// Replaces the caller's list with a new sorted list rather than sorting in place, so other
        /// references to the old list keep the old order. Keys are compared as strings with the
        /// default culture-aware comparer, so "10" sorts before "2". Null keys come first, and
        /// equal keys keep their input order because OrderBy is stable.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_EDL_Annexes> _liste)
        {
            // ToList is needed because OrderBy only defers the sort; without it the ref parameter
            // could not take the result.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }

        public C_Z_EDL_Annexes()
        {
        }

        /// <summary>
        /// This constructor copies no values, so the new object starts with every property null.
        /// </summary>
        public C_Z_EDL_Annexes(C_Z_EDL_Annexes _C_Z_EDL_Annexes)
        {
        }

        /// <summary>
        /// champ ClefComposant clef de la Zone où se trouve le composant et ses données de référence
        /// </summary>
        public string ClefComposant { get; set; }

        /// <summary>
        /// champ Plan nom du fichier image
        /// </summary>
        public string Plan { get; set; }

        /// <summary>
        /// champ Repertoire_plan
        /// </summary>
        public string Repertoire_plan { get; set; }

        /// <summary>
        /// champ Acces_relatif_plan
        /// </summary>
        public string Acces_relatif_plan { get; set; }

        /// <summary>
        /// champ Plan_titre titre à afficher associé au fichier image
        /// </summary>
        public string Plan_titre { get; set; }
    }
}
