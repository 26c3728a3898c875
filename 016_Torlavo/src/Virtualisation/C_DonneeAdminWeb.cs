using System.ComponentModel.DataAnnotations;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Class qui permettra de stocker les infos du praticulier que dans le cas des Bon de commande en fichier excel.
    /// </summary>
    public class C_DonneeAdminWeb
    {
        //Variables privees
        private string _bonCommandeEtOs;
        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public C_DonneeAdminWeb()
        {
        }

        ///Encapsulations
        [Display(Name = "bon_commande_et_os")]
        public string BonCommandeEtOs { get { return _bonCommandeEtOs; } set { _bonCommandeEtOs = value; } }
    }
}
