/*
 * Single static helper that returns 0 for every combination of its two flags; corriger_valeur
 * defaults to true.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Operation_Systeme_Win32
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int Windows_Font_resolution_en_pourcenatge(bool exact_value, bool corriger_valeur = true)
	{
		return 0;
	}
}
