using System.ComponentModel.DataAnnotations;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe permettant de stocker nos données de l'objet
    /// </summary>
    public class C_Donnees_Seuils_Plomb
    {
        //Variables privee
        private int _No; //Numero de la ligne du metier dans l'excel seuil
        /// <summary>
        /// The name is matched together with No when looking up a threshold, so both must come from
        /// the same line of the threshold sheet.
        /// </summary>
        private string _Nom; //Libelle du metier defini dans l'excel seuil
        /// <summary>
        /// Two ceilings are kept side by side because a trade's limit differs between a collective
        /// and an individual building.
        /// </summary>
        private decimal _MaxSeuilUn; //Max pour l'immeuble collectif
        private decimal _MaxSeuilDeux; //Max pour l'immeuble individuel
        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public C_Donnees_Seuils_Plomb()
        {
        }
        /// <summary>
        /// Constructeur indiquant les valeurs pour chaque variables, pour chaque occurence de l'objet
        /// </summary>
        /// <param name="no"></param>
        /// <param name="nom"></param>
        /// <param name="maxSeuilUn"></param>
        /// <param name="maxSeuilDeux"></param>
        public C_Donnees_Seuils_Plomb(int no, string nom, decimal maxSeuilUn, decimal maxSeuilDeux)
        {
            // Values are stored as given, with no check that either ceiling is positive or that
            // one exceeds the other.
            _No = no;
            _Nom = nom;
            _MaxSeuilUn = maxSeuilUn;
            _MaxSeuilDeux = maxSeuilDeux;
        }

        ///Encapsulations
        public int No { get { return _No; } set { _No = value; } }
        public string Nom { get { return _Nom; } set { _Nom = value; } }
        public decimal MaxSeuilUn { get { return _MaxSeuilUn; } set { _MaxSeuilUn = value; } }
        public decimal MaxSeuilDeux { get { return _MaxSeuilDeux; } set { _MaxSeuilDeux = value; } }
    }
}
