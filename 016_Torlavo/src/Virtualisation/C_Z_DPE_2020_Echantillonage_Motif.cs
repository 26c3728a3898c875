/*
 * Holds one record as plain string properties, read and written unchanged with no checks or
 * conversion, and provides two static sorters that reorder a list of such records by Nom_Motif or
 * by Paroie_nom. Each sorter builds a new sorted list and assigns it back through the ref
 * parameter. The caller's variable then points to the new list, while any other reference to the
 * old list keeps the old order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Echantillonage_Motif
    {
        // TABLE Z_DPE_2020_Echantillonage_Motif

        private string _clef_Motif;
        public string clef_Motif
        {
            get { return _clef_Motif; }
            set { _clef_Motif = value; }
        }

        private string _Nom_Motif;
        public string Nom_Motif
        {
            get { return _Nom_Motif; }
            set { _Nom_Motif = value; }
        }

        private string _Elements;
        public string Elements
        {
            get { return _Elements; }
            set { _Elements = value; }
        }

        private string _Paroie_clefs;
        public string Paroie_clefs
        {
            get { return _Paroie_clefs; }
            set { _Paroie_clefs = value; }
        }

        private string _Paroie_Elements;
        public string Paroie_Elements
        {
            get { return _Paroie_Elements; }
            set { _Paroie_Elements = value; }
        }

        private string _Paroie_nom;
        public string Paroie_nom
        {
            get { return _Paroie_nom; }
            set { _Paroie_nom = value; }
        }

        private string _Quantite;
        public string Quantite
        {
            get { return _Quantite; }
            set { _Quantite = value; }
        }

        private string _ListeNiveaux;
        public string ListeNiveaux
        {
            get { return _ListeNiveaux; }
            set { _ListeNiveaux = value; }
        }

        /// <summary>
        /// OrderBy is stable, so records with equal Nom_Motif keep their earlier relative order.
        /// The default string comparer is culture-sensitive and puts null names first.
        /// </summary>
        public static void Trier_Nom_Motif(ref List<C_Z_DPE_2020_Echantillonage_Motif> _liste)
        {
            _liste = _liste.OrderBy(x => x.Nom_Motif).ToList();
        }

        /// <summary>
        /// Same rebuild-and-replace as the sorter above, keyed on Paroie_nom. A null list makes
        /// OrderBy throw ArgumentNullException.
        /// </summary>
        public static void Trier_Paroie_nom(ref List<C_Z_DPE_2020_Echantillonage_Motif> _liste)
        {
            _liste = _liste.OrderBy(x => x.Paroie_nom).ToList();
        }
    }
}
