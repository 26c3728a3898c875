/*
 * Holds two float matrices, an int array, a string array and a count as private state, and exposes
 * methods that take coordinate arrays by reference; as written, no method changes that state and
 * the comparison returns null.
 */
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace Torlavo.Fonction_LDiag
{
	internal class C_OCR
	{
		private float[,] modX;

		private float[,] modY;

		private int[] modN;

		private string[] ValM;

		private int NbMod;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_OCR()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ResetMod()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void AddModele(ref float[] TabX, ref float[] TabY, ref int MaxN, ref string CH)
		{
		}

		/// <summary>
		/// Returns null for every input, so callers get null whatever TabX, TabY or MaxN hold.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public string ModCompare(ref float[] TabX, ref float[] TabY, ref float MaxN)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public void ChargeFromFile(string FileName)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public void SaveToFile(string FileName)
		{
		}
	}
}
