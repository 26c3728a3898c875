/*
 * Reorders combining marks so that they come before their ASCII base letter, after swapping two
 * Cyrillic letters for block characters. It also tests text against fixed code-point ranges with
 * one precompiled regex.
 */
using System;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;

namespace External
{
	internal static class UnicodeHelpers
	{
		private static readonly Regex rtlRegex = new Regex(@"[\u0590-\u083F]|[\u08A0-\u08FF]|[\u2200-\u22FF]", RegexOptions.Compiled | RegexOptions.CultureInvariant);

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string OrderStringChars(string text)
		{
			// Ш and ш cannot be supported currently.
			text = text.Replace("Ш", "▅").Replace("ш", "█");

			return System.Text.RegularExpressions.Regex.Replace(text, @"[\u0000-\u007F][\u0300-\u036F]+", UnicodeHelpers.ReverseMarks);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsRtlText(string text)
		{
			return UnicodeHelpers.rtlRegex.IsMatch(text);
		}

		/// <summary>
		/// Puts the marks in reverse order ahead of the base letter. For "a", m1, m2 it returns m2,
		/// m1, "a", and a single mark swaps places with its letter.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string ReverseMarks(Match match)
		{
			if (match.Value.Length == 2)
			{
				return match.Value[1].ToString() + match.Value[0].ToString();
			}
			else
			{
				string str = string.Empty;
				for (int i = match.Value.Length - 1; i >= 1; i--)
				{
					str += match.Value[i];
				}
				return str + match.Value[0].ToString();
			}
		}
	}
}
