using System.Collections.Generic;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
namespace Torlavo.Virtualisation
{
	public class C_Exports_specifiques_FN
	{
		public C_Exports_specifiques_FN()
		{
		}
		
		/// <summary>
		/// Liste des fonctions disponibles
		/// </summary>
		public static List<string> Liste_des_Operation_Possibles()
		{
			// Always returns null, so callers must treat a null list as "no operation available"
			// before iterating.
			return null;
		}
		/// <summary>
		/// Separateur pour les fonctions disponibles
		/// </summary>
		/// <param name="_liste_dispo">Liste</param>
		/// <param name="titre">Titre</param>
		private static void Ajouter_Interligne_TORLAVO(ref List<string> _liste_dispo, string titre)
		{

		}
		/// <summary>
		/// Gerer les fonctions de Virtualisation
		/// </summary>
		public static bool Gestion_des_Operations_Possibles(ref string Mode_societe_forcee, ref string _chemin_fichier_a_sauver, ref string _non_Executable, ref bool _goupe_de_id)
		{
			// Always reports success, and none of the ref arguments are assigned, so callers keep
			// whatever values they passed in.
			return true;
		}
	}
}
