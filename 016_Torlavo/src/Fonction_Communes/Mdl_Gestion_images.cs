/*
 * Single image helper: Tester_si_Fichier_type_Image returns true for any file name, null included.
 */
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Gestion_images
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static bool Tester_si_Fichier_type_Image(string nom_fichier)
	{
		return true;
	}
}
