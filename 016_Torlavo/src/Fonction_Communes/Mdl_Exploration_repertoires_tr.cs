/*
 * Static helpers typed around directory listing and tree views. The list-returning members and
 * Chercher_Icones_in_Ressources return null, and both Count members return 0 for any path. Callers
 * must test for null before iterating a result.
 */
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Exploration_repertoires_tr
{
	/// <summary>
	/// Private nested type, so only this module can create it. It pairs an int with a string and a
	/// path string.
	/// </summary>
	private class C_Tableau_Fichiers
	{
		public int Valeur_Date;

		public string Valeur_Date_txt;

		public string Valeur_chemin;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_Tableau_Fichiers()
		{
		}

		/// <summary>
		/// The list is passed by ref, so the caller's own variable is handed over rather than a
		/// copy of its reference.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void TrierListe(ref List<C_Tableau_Fichiers> _liste)
		{
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static Image Chercher_Icones_in_Ressources(string _incone_fichier)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static List<TreeNode> FlattenDepth(TreeView tree)
	{
		return null;
	}

	/// <summary>
	/// When searchOption is left out, it defaults to TopDirectoryOnly.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static List<string> Lister_fichier_dans_un_repertoire(string Repertoire, string Filter, SearchOption searchOption = SearchOption.TopDirectoryOnly)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static List<string> Liste_fichier_trier_date(List<string> Liste_fichiers)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static List<string> Lister_dossier_dans_un_repertoire(string Repertoire, string Filter, SearchOption searchOption = SearchOption.TopDirectoryOnly)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int Lister_fichier_dans_un_repertoire_Count(string Chemin)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int Lister_dossier_dans_un_repertoire_Count(string Chemin)
	{
		return 0;
	}
}
