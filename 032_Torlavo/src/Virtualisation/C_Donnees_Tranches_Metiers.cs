/*
 * Describes a numbered decimal range. Both bounds are rounded to two places on every assignment,
 * including in the constructor. GetOneTranche reads each range as half-open, from Min inclusive to
 * Max exclusive.
 */
namespace Torlavo.Virtualisation
{
    class C_Donnees_Tranches_Metiers
    {
        private int _No;
        private decimal _Min;
        private decimal _Max;

        public C_Donnees_Tranches_Metiers()
        {
        }

        public C_Donnees_Tranches_Metiers(int no, decimal min, decimal max)
        {
            No = no;
            Min = min;
            Max = max;
        }

        public int No
        {
            get { return _No; }
            set { _No = value; }
        }

        public decimal Min
        {
            get { return _Min; }
            // Rounding uses banker's rounding, so 2.345 is stored as 2.34.
            set { _Min = decimal.Round(value, 2); }
        }

        public decimal Max
        {
            get { return _Max; }
            set { _Max = decimal.Round(value, 2); }
        }
    }
}
