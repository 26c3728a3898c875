/*
 * Decides whether a print template applies to a dossier; it returns true for any template and
 * dossier, so no template is ever filtered out.
 */
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.ToolTorlavoCheckUp;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Traitement_Modeles_Impression
	{
		/// <summary>
		/// Filtre specifique du modèle
		/// </summary>
		public static bool Filtrer_Modeles_Admin(C_Modeles _modele, C_Donnees_Dossier VDossier_Administratif_Admin)
		{
			return true;
		}
	}
}
