/*
 * Two static upload entry points. Upload_File returns default(C_Internet_upload_Resultat) and
 * Upload_File_V2 returns a null Stream, whatever URL, file, POST data or credentials are passed.
 * Affichage_avancement and fichierHistorique are optional.
 */
using System.IO;
using System.Net.NetworkInformation;
using System.Runtime.CompilerServices;
using System.Security.Policy;
using System.Windows.Forms;
using Torlavo.BPU_OPC;
using Torlavo.Controles;
using Torlavo.ExportExcelCalc;
using Torlavo.Fonction_Internet;
using RalsaLin.DAO;
using Torlavo.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_General_Internet_upload
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static C_Internet_upload_Resultat Upload_File(string url, string filePath, string POST, bool Affichage_avancement = false, string fichierHistorique = "")
	{
		C_Internet_upload_Resultat result = default(C_Internet_upload_Resultat);
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static Stream Upload_File_V2(string URL, string UserName, string Password, string Fichier)
	{
		return null;
	}
}
