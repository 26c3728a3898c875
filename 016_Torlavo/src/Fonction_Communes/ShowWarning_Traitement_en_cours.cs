/*
 * Keeps one static Frm_Traitement_en_cours reference, shared by the static show and close methods
 * and by every instance, so the whole process has a single slot for that form.
 */
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
	public class ShowWarning_Traitement_en_cours
	{
		private static Frm_Traitement_en_cours _Frm_Traitement_en_cours;

		[DebuggerHidden]
		[DebuggerStepThrough]
		public ShowWarning_Traitement_en_cours()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Frm_Traitement_en_cours_Show()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Frm_Traitement_en_cours_Close()
		{
		}
	}
}
