/*
 * Holds shared static state for adding contacts, namely two screen positions and a list of input
 * texts. It also holds one check that answers true for any folder.
 */
using System.Collections.Generic;
using System.Drawing;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes_Visual_Basic_NET;
using Torlavo.Fonction_DATA_Access_Layer;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Ajout_Contact_RensaNor
	{
		internal static Point location_Input_Ajouter_Contact_RENSANOR_Automatique;

		internal static Point location_Input_Ajouter_Contact_RENSANOR_Manuellement;

		public static List<string> Input_texte_Ajout_Contat_Rensanor;

		/// <summary>
		/// Returns true without reading or changing the folder, the ref id or the ref e-mail list.
		/// </summary>
		public static bool DMD_Formulaire_Envoyer_Mail_Rensanor_v2(C__Dossier _C__Dossier, ref string __Txt_Id_Rensanor, ref List<string> _liste_e_mails_a_envoyer_occasionnel)
		{
			return true;
		}
	}
}
