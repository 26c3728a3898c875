/*
 * Module of static PDF helpers declaring one method that takes an initial folder and a file name
 * and returns a string.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Ressources.Imp.IMPRESSION;

namespace Torlavo.PDF;

[StandardModule]
public sealed class Mdl_Gestion_PDF
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static string Selectioner_fichier_PDF_image_et_mettre_en_PDF(string Repertoire_initial, string nomFichier)
	{
		return null;
	}
}
