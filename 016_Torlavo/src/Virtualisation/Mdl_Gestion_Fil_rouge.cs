/*
 * Declares two entry points taking a frame name string; neither body does anything.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Gestion_Fil_rouge
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge(string LastFramOpen)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Vider_mission_Fil_rouge(string _PrestationNomFrame)
		{
		}
	}
}
