/*
 * Holds one row of independent properties: text keys and names, a Quantite kept as text, and
 * doubles for Surface, Umoyen and Deperdition. Setting Surface or Umoyen does not change
 * Deperdition, which only ever holds what a caller stores.
 */
using System.Web;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Zones_homogenes_Appartenance_Paroies
    {
        // TABLE Z_DPE_2020_Zones_homogenes_Appartenance_Paroies
        private string _Lot_Zone;
        public string Lot_Zone
        {
            get { return _Lot_Zone; }
            set { _Lot_Zone = value; }
        }

        private string _clef_Zone;
        public string clef_Zone
        {
            get { return _clef_Zone; }
            set { _clef_Zone = value; }
        }

        private string _Quantite;
        public string Quantite
        {
            get { return _Quantite; }
            set { _Quantite = value; }
        }

        /// <summary>
        /// The three double fields start at 0 and the string fields at null, so an unset row reads
        /// as zero values rather than as missing ones.
        /// </summary>
        private double _Surface;
        public double Surface
        {
            get { return _Surface; }
            set { _Surface = value; }
        }

        private double _Umoyen;
        public double Umoyen
        {
            get { return _Umoyen; }
            set { _Umoyen = value; }
        }

        private double _Deperdition;
        public double Deperdition
        {
            get { return _Deperdition; }
            set { _Deperdition = value; }
        }

        private string _Nom_Composant;
        public string Nom_Composant
        {
            get { return _Nom_Composant; }
            set { _Nom_Composant = value; }
        }

        private string _clef_Composant;
        public string clef_Composant
        {
            get { return _clef_Composant; }
            set { _clef_Composant = value; }
        }
    }
}
