/*
 * Describes DataGridView rows as lists of _Creation_Actualiser_DTGV_C entries. Each entry names a
 * grid column and carries its value as a string, a Bitmap or an object. The _DTGV_lst_Colonnes
 * overloads take a column name with a string, double, int, bool or Bitmap value and return one
 * entry. _DTGV_Creation_Actualiser takes the grid together with a list of such entries.
 */
using System.CodeDom;
using System.Collections.Generic;
using System.Drawing;
using System.Management;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes
{
	[StandardModule]
	public sealed class Mdl_Remplissage_DTGV
	{
		/// <summary>
		/// A value type, so reading an entry from a List gives a copy. list[i]._Champ_a_inserer = x
		/// does not compile, so the entry must be read, changed and stored back. The default value
		/// has all four fields null.
		/// </summary>
		public struct _Creation_Actualiser_DTGV_C
		{
			public string _nom_colonne_DTGV;

			public string _Champ_a_inserer;

			public Bitmap _Champ_Image_a_inserer;

			public object _Champ_Object_a_inserer;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void _DTGV_Creation_Actualiser(DataGridView _DTGV, List<_Creation_Actualiser_DTGV_C> _row_tableau)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static _Creation_Actualiser_DTGV_C _DTGV_lst_Colonnes(string _nom_colonne_DTGV, string _Champ_a_inserer)
		{
			_Creation_Actualiser_DTGV_C result = default(_Creation_Actualiser_DTGV_C);
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static _Creation_Actualiser_DTGV_C _DTGV_lst_Colonnes(string _nom_colonne_DTGV, double _Champ_a_inserer)
		{
			_Creation_Actualiser_DTGV_C result = default(_Creation_Actualiser_DTGV_C);
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static _Creation_Actualiser_DTGV_C _DTGV_lst_Colonnes(string _nom_colonne_DTGV, int _Champ_a_inserer)
		{
			_Creation_Actualiser_DTGV_C result = default(_Creation_Actualiser_DTGV_C);
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static _Creation_Actualiser_DTGV_C _DTGV_lst_Colonnes(string _nom_colonne_DTGV, bool _Champ_a_inserer)
		{
			_Creation_Actualiser_DTGV_C result = default(_Creation_Actualiser_DTGV_C);
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static _Creation_Actualiser_DTGV_C _DTGV_lst_Colonnes(string _nom_colonne_DTGV, Bitmap _Champ_a_inserer)
		{
			_Creation_Actualiser_DTGV_C result = default(_Creation_Actualiser_DTGV_C);
			return result;
		}
	}
}
