/*
 * Holds one analysis record as plain strings: an ordering key, a component key, a plan with its
 * folder and relative access path, a legend, a stored MD5 value for a source PDF, and a sample
 * number. No value is checked, so every string field is null until set, except
 * Num_Prelevement_deduit, which starts as an empty string. The static helper reorders a list of
 * these records by the ordering key.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using ConstDeclarations;
using static C_General_Console;
using static C_Fonctions_Autres;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
    public class C_General_Amiante_Analyses
    {
        private string _id_classement_champs;
        private string _Clef_composant;
        private string _Plan;
        private string _Repertoire_plan;
        private string _Acces_relatif_plan;
        private string _Legende;
        private string _MD5_PDF_Source;

        /// <summary>
        /// Puts a new list, ordered by id_classement_champs, into the caller's variable; the list
        /// object first passed in keeps its old order, so other references to it do not see the
        /// sort. Keys compare as text with the default string comparer, so "10" comes before "2"
        /// and null keys come first, while equal keys keep their input order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Amiante_Analyses> _liste)
        {

            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
        #region 1- Elementes générauxd
        public string id_classement_champs
        {
            get
            {
                return _id_classement_champs;
            }

            set
            {
                _id_classement_champs = value;
            }
        }
        public string Plan
        {
            get
            {
                return _Plan;
            }

            set
            {
                _Plan = value;
            }
        }

        public string Clef_composant
        {
            get
            {
                return _Clef_composant;
            }

            set
            {
                _Clef_composant = value;
            }
        }

        public string Repertoire_plan
        {
            get
            {
                return _Repertoire_plan;
            }

            set
            {
                _Repertoire_plan = value;
            }
        }

        public string Acces_relatif_plan
        {
            get
            {
                return _Acces_relatif_plan;
            }

            set
            {
                _Acces_relatif_plan = value;
            }
        }

        public string Legende
        {
            get
            {
                return _Legende;
            }

            set
            {
                _Legende = value;
            }
        }

        public string MD5_PDF_Source
        {
            get
            {
                return _MD5_PDF_Source;
            }

            set
            {
                _MD5_PDF_Source = value;
            }
        }
        #endregion 1- Elementes générauxd

        #region 9- Eléments complémentaires en base de données
        public string Num_Prelevement_deduit = ""; // le numero de prèlevement déduit de la référence du nom
        #endregion 9- Eléments complémentaires en base de données
    }
}
