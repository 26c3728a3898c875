/*
 * Carries one string whose Display attribute gives it the name bon_commande_et_os for code that
 * reads data annotations.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.Virtualisation
{
    internal class C_DonneeAdminWeb
    {
        private string _bonCommandeEtOs;

        public C_DonneeAdminWeb()
        {
        }

        [Display(Name = "bon_commande_et_os")]
        public string BonCommandeEtOs
        {
            get { return _bonCommandeEtOs; }
            set { _bonCommandeEtOs = value; }
        }

    }
}
