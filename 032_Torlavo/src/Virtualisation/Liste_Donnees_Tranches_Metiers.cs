/*
 * Keeps a static list of decimal ranges and returns the first range that holds a given
 * measurement, either as a double or as text. Returns null when no range matches.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    class Liste_Donnees_Tranches_Metiers
    {
        private static List<C_Donnees_Tranches_Metiers> _DonneesDossiersTranchesMetiers;

        public Liste_Donnees_Tranches_Metiers()
        {
        }

        public static void CreerDonneesDossiersTranchesMetiers()
        {
        }

        public static List<C_Donnees_Tranches_Metiers> DonneesDossiersTranchesMetiers
        {
            get { return _DonneesDossiersTranchesMetiers; }
            set { _DonneesDossiersTranchesMetiers = value; }
        }

        public static C_Donnees_Tranches_Metiers GetOneTranche(double mesureDouble)
        {
            // The measurement is rounded before the test, so with a range of 10 to 20, a value of
            // 19.996 rounds to 20.00 and falls outside it. The cast throws OverflowException for
            // NaN or for values outside the decimal range.
            var mesure = decimal.Round((decimal)mesureDouble, 2);
            var tranche = _DonneesDossiersTranchesMetiers.Where(x => x.Min <= mesure && x.Max > mesure).FirstOrDefault();
            return tranche;
        }

        public static C_Donnees_Tranches_Metiers GetOneTranche(string mesure)
        {
            // decimal.Parse follows the current culture's number format. It throws FormatException
            // on unreadable text and ArgumentNullException on null.
            var mesureDecimal = decimal.Round(decimal.Parse(mesure), 2);
            var tranche = _DonneesDossiersTranchesMetiers.Where(x => decimal.Round(x.Min, 2) <= mesureDecimal && decimal.Round(x.Max, 2) > mesureDecimal).FirstOrDefault();
            return tranche;
        }
    }
}
