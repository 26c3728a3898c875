/*
 * Holds a number, a name and two decimal thresholds; Liste_Donnees_Seuils_Plomb finds an entry by
 * matching both number and name.
 */
namespace Torlavo.Virtualisation
{
    class C_Donnees_Seuils_Plomb
    {
        private int _No;
        private string _Nom;
        private decimal _MaxSeuilUn;
        private decimal _MaxSeuilDeux;

        public C_Donnees_Seuils_Plomb()
        {
        }

        public C_Donnees_Seuils_Plomb(int no, string nom, decimal maxSeuilUn, decimal maxSeuilDeux)
        {
            No = no;
            Nom = nom;
            MaxSeuilUn = maxSeuilUn;
            MaxSeuilDeux = maxSeuilDeux;
        }

        public int No
        {
            get { return _No; }
            set { _No = value; }
        }

        public string Nom
        {
            get { return _Nom; }
            set { _Nom = value; }
        }

        public decimal MaxSeuilUn
        {
            get { return _MaxSeuilUn; }
            // decimal.Round uses banker's rounding, so 1.005 becomes 1.00 and 1.015 becomes 1.02.
            // The constructor assigns through these setters, so its values are rounded too.
            set { _MaxSeuilUn = decimal.Round(value, 2); }
        }

        public decimal MaxSeuilDeux
        {
            get { return _MaxSeuilDeux; }
            set { _MaxSeuilDeux = decimal.Round(value, 2); }
        }
    }
}
