/*
 * Copies a helper executable from the shared resource folder into the user's Temp folder and
 * starts it, and it can also delete that Temp copy. Separately, it counts calls in a per-user
 * setting and opens a debug window on one particular call.
 * Lancer_Assistance_a_distance_Preparation removes the file that Lancer_Assistance_a_distance
 * places, so the two share one fixed Temp path.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Management;
using System.Windows.Forms;
using Torlavo.VisualSetup;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Light;
using Torlavo.Fonction_LDiag;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using MySql.Data.MySqlClient;
using Torlavo;
using Fn_LDIAG;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
	public class C_Fonction_Debug_Fn_LDiag_TR
	{
		public void Lancer_Assistance_a_distance_Preparation()
		{
			try
			{
				string text = Interaction.Environ("Temp") + "\\Actualisation_vers_promo_PRO.exe";
				// Clearing the attributes first lets File.Delete remove a read-only copy. Any
				// failure, including a file that is not there, is swallowed.
				File.SetAttributes(text, FileAttributes.Normal);
				File.Delete(text);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		public void Lancer_Assistance_a_distance(bool NP_Fermer_TW)
		{
			if (NP_Fermer_TW)
			{
				Module1.Fermer_FrmCache();
				Module1.Fermer_TeamViewer();
			}
			string text = Module1.mCommun.Rep_base_racine_solletro_torlavo_diag + Module1.mCommun.Rep_runlib_torlavo_res + "\\Promotion_LICIELS_PRO\\EXE\\Actualisation_vers_promo_PRO.exe";
			try
			{
				// Overwrites any earlier Temp copy. If the copy fails, the launch below still runs
				// on whatever file is already in Temp.
				File.Copy(text, Interaction.Environ("Temp") + "\\Actualisation_vers_promo_PRO.exe", true);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			Module1.mt_ShellExecute(Interaction.Environ("Temp") + "\\Actualisation_vers_promo_PRO.exe", "", "", 1);
		}

		public void Tester_pour_initialiser()
		{
			// Starts at 120 when the setting is absent and drops by one on each call. The call
			// that reads 3 is the 118th from a fresh setting, and it is the only one that opens
			// the window.
			int nb_essais = RuntimeHelpers.GetObjectValue(Interaction.GetSetting(Application.ProductName, "Utilisations", "Mode_debug_possible", "120")).ToInt32();
			Interaction.SaveSetting(Application.ProductName, "Utilisations", "Mode_debug_possible", Conversions.ToString(nb_essais - 1));
			if (nb_essais == 3)
			{
				// Publishes this instance through the shared module before the window is shown.
				Mdl_Gestion_Debug_FnLdiag.C_Fonction_Debug_Fn_LDiag = this;
				new Frm_DEBUG_Ldiag().Show();
			}
		}
	}
}
