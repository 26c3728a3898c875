using System.Text.RegularExpressions;

namespace RalsaLin
{
	/// <summary>
	/// Provides convenience methods for working with <see cref="Regex"/>.
	/// </summary>
	internal static class RegexHelper
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="Regex"/> class for the specified regular expression.
		/// </summary>
		/// <param name="pattern">The regular expression pattern to match.</param>
		/// <param name="options">A bitwise combination of the enumeration values that modify the regular expression.</param>
		/// <returns>The initialized instance of the <see cref="Regex"/> class.</returns>
		public static Regex Create(string pattern, RegexOptions options = RegexOptions.None)
		{
			// Compiled is always added, which increases construction cost in exchange for faster
			// matching, so reusing the created Regex instances pays off.
			options |= RegexOptions.Compiled;

			return new Regex(pattern, options);
		}
	}
}
