/*
 * Holds one administration text value in a plain field, exposed through a property whose Display
 * attribute gives its display name.
 */
#nullable disable


namespace Torlavo.Virtualisation
{
	#region Classe C_DonneeAdminWeb
	internal class C_DonneeAdminWeb
	{

		//Données d'administration///////////////////
		private string _bonCommandeEtOs;

		

		[System.ComponentModel.DataAnnotations.Display(Name = "bon_commande_et_os")]
		public string BonCommandeEtOs
		{
			get { return _bonCommandeEtOs; }
			set { _bonCommandeEtOs = value; }
		}

	}
	#endregion
}
