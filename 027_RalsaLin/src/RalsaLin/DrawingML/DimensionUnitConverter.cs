using System;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Converts values between points, <see cref="DrawingML"/> unit, 'EMU',
	/// and device dependent units (DDPs).
	/// </summary>
	static class DimensionUnitConverter
	{
		#region Public constants

		/// <summary>
		/// Default maximum digit width.
		/// <para>Assumes the Arial as the text font.</para>
		/// </summary>
		internal const int DefaultMaximumDigitWidth = 7;

		/// <summary>
		/// Default whitespace width.
		/// <para>Assumes the Arial as the text font.</para>
		/// </summary>
		internal const int DefaultSpaceWidth = 3;

		#endregion

		#region Private fields

		/// <summary>
		/// Set before the static constructor runs, because SetDpiDependentFactors divides by it.
		/// </summary>
		private static double dpi = GetSystemDpi();

		/// <summary>
		/// Factors to convert from specified measurement unit to EMU.
		/// </summary>
		private static readonly double[] toEmuFactors = new double[]
		{
			1,				// EMU
			635,			// TWP (twentieths of a point)
			12700,			// Point
			9525,			// Pixel (may vary with DPI!)
			36000,			// Millimeter
			152400,			// Pica
			360000,			// Centimeter
			914400,			// Inch
			Double.NaN,		// DPX (device dependent units)
			Double.NaN,		// 1/256 of maximum digit width
			Double.NaN,		// Maximum digit width
			Double.NaN,		// Spare
		};

		/// <summary>
		/// Factors to convert from specified measurement unit to points (DPI = 72)..
		/// </summary>
		private static readonly double[] toPointFactors = new double[]
		{
			1d/12700,					// EMU
			1d/20,						// TWP (twentieths of a point)
			1,							// Point
			0.75,						// Pixel (may vary with DPI!)
			72d/25.4,					// Millimeter
			12,							// Pica
			72d/2.54,					// Centimeter
			72,							// Inch
			Double.NaN,					// DPX (device dependent units)
			Double.NaN,					// 1/256 of maximum digit width
			Double.NaN,					// Maximum digit width
			Double.NaN,					// Spare
		};

		/// <summary>
		/// Suffixes corresponding to each measurement unit type for formatting.
		/// </summary>
		private static readonly string[] suffixes = new string[]
		{
			" emu",						// EMU
			" twp",						// TWP (twentieths of a point)
			" pt",						// Point
			" px",						// Pixel (may vary with DPI!)
			" mm",						// Millimeter
			" pi",						// Pica
			" cm",						// Centimeter
			" \"",						// Inch
			" dpx",						// DPX (device dependent units)
			" zcwp",					// 1/256 of maximum digit width
			" zcw",						// Maximum digit width
			" chw",						// Spare
		};

		#endregion

		#region Construction

		/// <summary>
		/// Static construction.
		/// </summary>
		static DimensionUnitConverter()
		{
			// Fills the DPI-based factors before any conversion can read them.
			SetDpiDependentFactors();
		}

		#endregion

		#region Private methods

		/// <summary>
		/// The default DPI.
		/// </summary>
		private static double GetSystemDpi()
		{
			// Fixed at 96, so the fallback below is never taken with this value.
			int dpi = 96;

			return dpi > 0 ? dpi : 96d;
		}

		/// <summary>
		/// Compute the factors of the units which depend on the current DPI.
		/// </summary>
		private static void SetDpiDependentFactors()
		{
			// At 96 DPI one device pixel is 72/96 = 0.75 pt, or 9525 EMU.
			double pointsPerDevicePixel = 72d / dpi;

			toPointFactors[8] = pointsPerDevicePixel;
			toEmuFactors[8] = 12700d * pointsPerDevicePixel;

			// Index 10 is set before index 9 because 9 is derived from it. At 96 DPI: 7 × 0.75 =
			// 5.25 pt, and 5.25 / 256 ≈ 0.0205 pt.
			toPointFactors[10] = DefaultMaximumDigitWidth * pointsPerDevicePixel;
			toPointFactors[9] = toPointFactors[10] / 256d;

			// 5.25 pt × 12700 = 66675 EMU for one digit width at 96 DPI.
			toEmuFactors[10] = 12700d * toPointFactors[10];
			toEmuFactors[9] = 12700d * toPointFactors[9];
		}
		#endregion

		#region Public properties

		/// <summary>
		/// The DPI denominator factor.
		/// Initially set to the system DPI.
		/// </summary>
		public static double Dpi
		{
			get { return dpi; }
			set
			{
				// Written with a negation so NaN is rejected too; a plain "value < 0" test would
				// let NaN through.
				if (!(value >= 0))
					throw new ArgumentOutOfRangeException(nameof(value), "Argument is less than zero.");

				// Zero means "use the system DPI"; the factors are then rebuilt so they match.
				dpi = value > 0 ? value : GetSystemDpi();

				SetDpiDependentFactors();
			}
		}
		#endregion

		#region Public methods

		/// <summary>
		/// Convert to EMU.
		/// </summary>
		/// <param name="value">The value to convert.</param>
		/// <param name="unit">The unit of measurement for the value. - A DimensionUnit.X constant is expected.</param>
		public static long ToEmu(double value, int unit)
		{
			// Adding 0.5 before the cast rounds non-negative values to the nearest EMU, e.g. 1.5
			// pt gives 19050.
			value *= toEmuFactors[unit];
			return (long)(value + 0.5);
		}

		/// <summary>
		/// Convert from EMU.
		/// </summary>
		/// <param name="value">The value to convert.</param>
		/// <param name="unit">The unit of measurement for the value. - A DimensionUnit.X constant is expected.</param>
		public static double FromEmu(long value, int unit)
		{
			// The unit must be a valid index into the table; any other index throws
			// IndexOutOfRangeException.
			return value / toEmuFactors[unit];
		}
		
		/// <summary>
		/// Convert to points.
		/// </summary>
		/// <param name="value">The value to convert.</param>
		/// <param name="unit">The unit of measurement for the value. - A DimensionUnit.X constant is expected.</param>
		public static double ToPoint(double value, int unit)
		{
			return value * toPointFactors[unit];
		}

		/// <summary>
		/// Convert from points.
		/// </summary>
		/// <param name="value">The value to convert.</param>
		/// <param name="unit">The unit of measurement for the value. - A DimensionUnit.X constant is expected.</param>
		public static double FromPoint(double value, int unit)
		{
			return value / toPointFactors[unit];
		}
		
		/// <summary>
		/// Format a general value, adding a suffix according to the measurement unit.
		/// </summary>
		/// <param name="value">The value to convert.</param>
		/// <param name="unit">The unit of measurement for the value. - A DimensionUnit.X constant is expected.</param>
		/// <param name="format">The format for the value.</param>
		/// <param name="provider">The format provider.</param>
		public static string Format(double value, int unit, string format = null, IFormatProvider provider = null)
		{
			// A null format and provider give the default formatting of the current culture.
			return value.ToString(format, provider) + suffixes[unit];
		}
		#endregion
	}
}
