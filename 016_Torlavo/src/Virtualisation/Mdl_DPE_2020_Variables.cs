/*
 * Holds process-wide calculation and study modes as mutable static fields, plus three date-rule
 * checks. Each mode has a current value and a second value for opening a component, both starting
 * at the first enum member; any code can overwrite them, so readers see whatever was last set.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_DPE_2020_Variables
	{
		/// <summary>
		/// Members are 0 to 3 in order, then Calcul_FactureReel is pinned to 9, so casting 4 to 8
		/// to this enum gives unnamed values.
		/// </summary>
		public enum C_DPE_2020_Mode_Calcul_Enum
		{
			Calcul_principal,
			Calcul_Reco1,
			Calcul_Reco2,
			Calcul_Reco3,
			Calcul_FactureReel = 9
		}

		public enum C_DPE_2020_Mode_Etude_Enum
		{
			Calcul_DPE,
			Calcul_ERE
		}

		/// <summary>
		/// The two calculation-mode fields are independent; setting one does not change the other.
		/// </summary>
		public static C_DPE_2020_Mode_Calcul_Enum DPE_2020_Mode_Calcul__Ouvrir_un_composants = C_DPE_2020_Mode_Calcul_Enum.Calcul_principal;

		public static C_DPE_2020_Mode_Calcul_Enum DPE_2020_Mode_Calcul = C_DPE_2020_Mode_Calcul_Enum.Calcul_principal;

		public static C_DPE_2020_Mode_Etude_Enum DPE_2020_Mode_Etude__Ouvrir_un_composants = C_DPE_2020_Mode_Etude_Enum.Calcul_DPE;

		public static C_DPE_2020_Mode_Etude_Enum DPE_2020_Mode_Etude = C_DPE_2020_Mode_Etude_Enum.Calcul_DPE;

		/// <summary>
		/// All three rule checks return true unconditionally, so code that branches on any of them
		/// always takes the true path.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Is_Juillet_2024()
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsAuditFevrier2025()
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Is_Janvier_2026_Date_Strict()
		{
			return true;
		}
	}
}
