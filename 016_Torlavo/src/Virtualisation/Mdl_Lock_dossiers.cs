/*
 * Defines file-locking and bring-to-front helpers for field folders. Two static fields hold a lock
 * file name, initially empty, and a lock stream, initially null. The lock and test methods return
 * true for any input, the release and front-window methods do nothing, and no method reads or
 * writes the static fields.
 */
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Lock_dossiers
	{
		public static string fichier_de_verouillage_stream_fichier_de_lecture = "";

		/// <summary>
		/// The ref parameters below share this name, so inside those methods the name refers to the
		/// parameter and shadows this field.
		/// </summary>
		public static FileStream verouillage_stream_fichier_de_lecture = null;

		/// <summary>
		/// Reports the folder as unlocked for any file, title and message flag; no message is ever
		/// shown.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Tester_absence_lock_sur_ODM_dossier(string fichier_de_lecture, string Titre_mission, bool Avec_message)
		{
			return true;
		}

		/// <summary>
		/// Returns true without opening a stream, so the caller's ref FileStream is left as passed,
		/// often null, and must not be assumed open afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Mettre_un_lock_sur_ODM(string fichier_de_lecture, ref FileStream verouillage_stream_fichier_de_lecture, string Titre_mission)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Mettre_un_lock_sur_le_dossier(string fichier_de_lecture, ref FileStream verouillage_stream_fichier_de_lecture)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Mettre_un_lock_sur_fichier(string fichier_de_lecture, ref FileStream verouillage_stream_fichier_de_lecture, string nom_fichier)
		{
			return true;
		}

		/// <summary>
		/// Neither closes nor nulls the ref stream, so a stream the caller opened itself stays open
		/// after this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Liberer_le_lock_sur_le_dossier(string fichier_de_lecture, ref FileStream verouillage_stream_fichier_de_lecture)
		{
		}

		/// <summary>
		/// Private helper that always returns null; it is not called by any method here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string Fichier_de_verification_mode_premier_plan()
		{
			return null;
		}

		/// <summary>
		/// The ref form is never reassigned or shown, so the caller's reference and window state
		/// are unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Tester_Puis_Mettre_en_premier_plan(ref Form _Fram_Terrain)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Mettre_en_premier_plan_Applicatin_terrain_dossier_ouverte()
		{
		}
	}
}
