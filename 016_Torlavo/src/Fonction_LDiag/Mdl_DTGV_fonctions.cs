/*
 * Declares search and save entry points for grid and list views, and every body is empty. The save
 * routine returns null for any grid and text. The search routines leave the control, the row index
 * and the key event untouched.
 */
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_LDiag
{
	[StandardModule]
	public sealed class Mdl_DTGV_fonctions
	{
		private static string _Derniere_recherche_DTGV = "";

		private static string _Derniere_recherche_ListView = "";

		internal static string Sauvegarder_charger_DTGV_fonctions(ref DataGridView _DTGV, string _texte)
		{
			return null;
		}

		public static void Activer_Recherche_DTGV(ref DataGridView _DataGridView)
		{
		}

		public static void Recherche_DTGV_KeyDown(object sender, KeyEventArgs e)
		{
		}

		public static void Recherche_DTGV_Selectioonner(DataGridView _DTGV, int index_ligne_vue)
		{
		}

		public static void Activer_Recherche_ListView(ref ListView _ListView)
		{
		}

		public static void Recherche_ListView_KeyDown(object sender, KeyEventArgs e)
		{
		}

		public static void Recherche_ListView_Selectioonner(ListView _ListView, int index_ligne_vue)
		{
		}
	}
}
