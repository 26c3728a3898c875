/*
 * Static numeric helpers. The Filtre_numerique_dbl pair does real work: the string overload
 * normalizes separators, parses with the invariant culture and hands the number to the double
 * overload, which turns NaN and infinities into 0. The other members return fixed values: 0 for
 * int and long results, 0.0 for doubles and true for both near-equality checks.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes;

[StandardModule]
public sealed class Mdl_Math_Fonctions_diverses
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int GetMinDecimalPLaces()
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static long Valeur_tronquee(double Expression)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static double Valeur_Tronquee_arrondie_supperieure(double Expression, int nb_decimales = 0, double precision = 0.01)
	{
		double result = default(double);
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static double Valeur_arrondie(double Expression, int nb_decimales = 0)
	{
		double result = default(double);
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static double Surface_Triangle(double _l1, double _l2, double _l3)
	{
		double result = default(double);
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int Filtre_numerique_int(double Expression)
	{
		return 0;
	}
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static int Filtre_numerique_int(string Expression)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static long Filtre_numerique_lng(double Expression)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static long Filtre_numerique_lng(string Expression)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static double Filtre_numerique_dbl(double Expression)
	{
		// Finite values pass unchanged and NaN or ±Infinity become 0. For example, 0.0/0.0 gives
		// 0, while 3.5 stays 3.5.
		return double.IsNaN(Expression) || double.IsInfinity(Expression) ? 0 : Expression;
	}

	/// <summary>
	/// The number written in the text, with a comma or a point as decimal mark and spaces between
	/// thousands; 0 when it holds none.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public static double Filtre_numerique_dbl(string Expression)
	{
		double result;
		// Null or blank text gives 0. Otherwise the text is trimmed, plain and non-breaking spaces
		// are removed and commas become points, then it is parsed with NumberStyles.Float. So "1
		// 234,5" becomes "1234.5", which gives 1234.5, and "2e3" gives 2000. "1,234.5" becomes
		// "1.234.5", which fails to parse and gives 0.
		if (string.IsNullOrWhiteSpace(Expression) || !double.TryParse(Expression.Trim().Replace(" ", "").Replace("\u00A0", "").Replace(",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out result))
			return 0;
		// Parsing can yield NaN from "NaN" or Infinity from a huge exponent such as "1e400". This
		// pass maps both to 0.
		return Filtre_numerique_dbl(result);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private static double Filtre_numerique_dbl_puissances(string Expression_txt)
	{
		double result = default(double);
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static bool Montant_preseque_egale_a_zero(double Expression, double _plus_ou_moins = 1d)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static bool Montant_preseque_egale(double Expression1, double Expression2, double _plus_ou_moins = 1d)
	{
		return true;
	}
}
