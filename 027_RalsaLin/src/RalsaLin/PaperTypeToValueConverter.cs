using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
	/// <summary>
	/// Converts between paper types and values for certain units' measurements.
	/// </summary>
	internal static class PaperTypeToValueConverter
	{
		// There are 72 points to an inch and 20 twips to a point; that is twip to point factor 0.05 and twip to inch factor 1/1440.
		private const double twipToPointFactor = 0.05;
		/// <summary>
		/// Equals 1/1440, since an inch has 72 points and a point has 20 twips.
		/// </summary>
		private const double twipToInchFactor = 0.0006944444444444445;

		/// <summary>
		/// Sizes are in twips with width never greater than height, that is portrait orientation;
		/// keys are the paper type numbers accepted by the public methods.
		/// </summary>
		private static readonly IDictionary<int, Size> paperTypes = new Dictionary<int, Size>
		{
			{  1, new Size(12240, 15840) },   // Letter 8 1/2" x 11".
			{  5, new Size(12240, 20160) },   // Legal 8 1/2" x 14".
			{  7, new Size(10440, 15120) },   // Executive 7 1/4" x 10 1/2".
			{  8, new Size(16839, 23814) },   // A3 297 mm x 420 mm // Common size from the International Standards Organization (ISO)
			{  9, new Size(11907, 16839) },   // A4 210 mm x 297 mm // Common size from the International Standards Organization (ISO)
			{ 11, new Size(8391, 11907) },    // A5 148 mm x 210 mm
			{ 12, new Size(14572, 20639) },   // B4 (JIS) 250 mm x 354 mm
			{ 17, new Size(15840, 24480) },   // Tabloid 11" x 17".
			{ 27, new Size(6237, 12474) },    // Envelope DL 110 mm x 220 mm
			{ 28, new Size(9185, 12984) },    // Envelope C5 162 mm x 229 mm
			{ 34, new Size(9974, 14169) },    // Envelope B5 176 mm x 250 mm
			{ 66, new Size(23811, 33676) },   // A2 420 mm x 594 mm
			{ 70, new Size(5954, 8392) }      // Standard Envelope 105 mm x 148 mm
		};

		/// <summary>
		/// Gets a value indicating whether the given paper type represents a custom paper size.
		/// </summary>
		/// <param name="paperType">The paper type to check.</param>
		/// <returns><c>true</c> if the given paper type represents a custom paper size, <c>false otherwise.</c></returns>
		public static bool IsCustom(int paperType)
		{
			// Any number missing from the table counts as custom, including zero and negative
			// values.
			return !paperTypes.ContainsKey(paperType);
		}

		/// <summary>
		/// Converts the paper width value for the given paper type and orientation to inches.
		/// </summary>
		/// <param name="paperType">The paper type that determines the width.</param>
		/// <param name="isLandscape"><c>true</c> if the orientation is landscape; <c>false</c> if the orientation is portrait.</param>
		/// <returns>The width of the paper type with the given orientation, in inches.</returns>
		public static double ConvertToWidthInInches(int paperType, bool isLandscape)
		{
			// The paper type must be in the table, because the indexer throws KeyNotFoundException
			// for custom types; check IsCustom first.
			return ConvertWidth(paperTypes[paperType], isLandscape, twipToInchFactor);
		}

		/// <summary>
		/// Converts the paper height value for the given paper type and orientation to inches.
		/// </summary>
		/// <param name="paperType">The paper type that determines the height.</param>
		/// <param name="isLandscape"><c>true</c> if the orientation is landscape; <c>false</c> if the orientation is portrait.</param>
		/// <returns>The height of the paper type with the given orientation, in inches.</returns>
		public static double ConvertToHeightInInches(int paperType, bool isLandscape)
		{
			return ConvertHeight(paperTypes[paperType], isLandscape, twipToInchFactor);
		}

		/// <summary>
		/// Converts the paper size value for the given paper type and orientation to points.
		/// </summary>
		/// <param name="paperType">The paper type that determines the size.</param>
		/// <param name="isLandscape"><c>true</c> if the orientation is landscape; <c>false</c> if the orientation is portrait.</param>
		/// <param name="width">The width of the paper type with the given orientation, in points.</param>
		/// <param name="height">The height of the paper type with the given orientation, in points.</param>
		public static void ConvertToPoints(int paperType, bool isLandscape, out double width, out double height)
		{
			Convert(paperTypes[paperType], isLandscape, twipToPointFactor, out width, out height);
		}

		/// <summary>
		/// Gets the smallest paper type that can accommodate the given paper size.
		/// </summary>
		/// <param name="width">The width of the paper type threshold, in points.</param>
		/// <param name="height">The height of the paper type threshold, in points.</param>
		/// <param name="error">The error, i.e. Euclidean distance from the specified size to the returned paper type size, or <see cref="double.MaxValue"/> when no paper type could be found.</param>
		/// <returns>The smallest paper type that can accommodate the given paper size, or -1 when no paper type could be found.</returns>
		public static int ConvertToPaperType(double width, double height, out double error)
		{
			// Input is normalized to portrait so it can be compared with the portrait table;
			// landscape 792 x 612 points is treated as 612 x 792.
			if (width > height) Util.Swap(ref width, ref height);
			// Points are turned into twips by dividing by 0.05, for example 612 points gives 12240
			// twips, the Letter width.
			double maxW = width / twipToPointFactor;
			double maxH = height / twipToPointFactor;

			error = double.MaxValue;
			int result = -1;
			foreach (KeyValuePair<int, Size> pair in paperTypes)
			{
				Size size = pair.Value;
				double errorW = Math.Abs(size.Width - maxW);
				double errorH = Math.Abs(size.Height - maxH);
				// A candidate wins when both width and height deviations are within the best error
				// so far, and the error kept is the larger of the two, so this is a closest-fit
				// search rather than a true Euclidean distance.
				if (errorW <= error && errorH <= error)
				{
					error = Math.Max(errorW, errorH);
					result = pair.Key;
				}
			}

			// The error is converted back from twips to points; it stays double.MaxValue only if
			// the table is empty.
			error *= twipToPointFactor;
			return result;
		}

		#region Private methods

		private static void Convert(Size size, bool isLandscape, double factor, out double width, out double height)
		{
			width = ConvertWidth(size, isLandscape, factor);
			height = ConvertHeight(size, isLandscape, factor);
		}

		private static double ConvertWidth(Size size, bool isLandscape, double factor)
		{
			// Landscape swaps the dimensions, so its width is the stored portrait height.
			return (isLandscape ? size.Height : size.Width) * factor;
		}

		private static double ConvertHeight(Size size, bool isLandscape, double factor)
		{
			return (isLandscape ? size.Width : size.Height) * factor;
		}

		#endregion Private methods

		#region Private types

		private struct Size
		{
			private readonly int width;
			private readonly int height;

			public Size(int width, int height)
			{
				this.width = width;
				this.height = height;
			}

			public int Width
			{
				[SuppressMessage("Style", "IDE0025:Use expression body for properties", Justification = "Not supported since we're targeting .NET 4.0.")]
				get { return width; }
			}

			public int Height
			{
				[SuppressMessage("Style", "IDE0025:Use expression body for properties", Justification = "Not supported since we're targeting .NET 4.0.")]
				get { return height; }
			}
		}

		#endregion Private types
	}
}
