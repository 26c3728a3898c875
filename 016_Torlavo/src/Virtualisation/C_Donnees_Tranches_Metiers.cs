using System.ComponentModel.DataAnnotations;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe permettant de stocker toutes nos tranchesMetier relif à chaque metier sur une certaine période
    /// </summary>
    public class C_Donnees_Tranches_Metiers
    {
        //Variables privee
        private int _No;
        /// <summary>
        /// Min and Max are taken as given; nothing here checks that Min does not exceed Max.
        /// </summary>
        private decimal _Min;
        private decimal _Max;
        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public C_Donnees_Tranches_Metiers()
        {
        }
        /// <summary>
        /// Constructeur indiquant les valeurs pour chaque variables, pour chaque occurence de l'objet
        /// </summary>
        /// <param name="no"></param>
        /// <param name="min"></param>
        /// <param name="max"></param>
        public C_Donnees_Tranches_Metiers(int no, decimal min, decimal max)
        {
            // No is the number identifying the range, set once here and then writable through the
            // property.
            _No = no;
            _Min = min;
            _Max = max;
        }

        ///Encapsulations
        public int No { get { return _No; } set { _No = value; } }
        public decimal Min { get { return _Min; } set { _Min = value; } }
        public decimal Max { get { return _Max; } set { _Max = value; } }

        /// <summary>
        /// A new bracket, equal to the one of the list numbered by code, else to the one in which the
        /// measurement label origine falls (Liste_Donnees_Tranches_Metiers.GetOneTranche); null if none.
        /// </summary>
        public static C_Donnees_Tranches_Metiers GetNouvelleTrancheParDefaut1(string origine, string code)
        {
            C_Donnees_Tranches_Metiers tranche = null;
            if (int.TryParse(code, out int no) && Liste_Donnees_Tranches_Metiers.DonneesDossiersTranchesMetiers != null)
                tranche = Liste_Donnees_Tranches_Metiers.DonneesDossiersTranchesMetiers.Find(t => t.No == no);
            if (tranche == null && !string.IsNullOrEmpty(origine))
                tranche = Liste_Donnees_Tranches_Metiers.GetOneTranche(origine);
            return tranche == null ? null : new C_Donnees_Tranches_Metiers(tranche.No, tranche.Min, tranche.Max);
        }
    }



}
