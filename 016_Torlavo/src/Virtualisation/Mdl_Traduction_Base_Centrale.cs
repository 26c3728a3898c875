/*
 * Offers a column-list hook that takes its argument by reference but leaves it exactly as passed
 * in.
 */
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes_Visual_Basic_NET;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	internal sealed class Mdl_Traduction_Base_Centrale
	{
		internal static void Traduction_Variables_liste_colonnes(ref C_Info_liste_colonnes _C_Info_liste_colonnes)
		{
		}
	}
}
