/*
 * Collects one dispatcher taking a frame name and ten argument-less analysis routines for separate
 * checks. Every body is empty, so the dispatcher calls none of the others and each routine returns
 * with no effect.
 */
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_Gestion_Fil_rouge_FR
	{
		/// <summary>
		/// LastFramOpen is unread, so any value, null included, leads to the same no-op.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR(string LastFramOpen)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_General()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Amiante()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Amiante_Empoussierement()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_CREP()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Carrez()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Termites()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Elec()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Gaz()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_DPE()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Proceder_a_l_Analyse_Fil_rouge_FR_Dechet()
		{
		}
	}
}
