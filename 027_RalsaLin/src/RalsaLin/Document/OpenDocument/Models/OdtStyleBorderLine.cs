/*
 * Parses a three-part line spec of inner width, gap and outer width. It maps the spec onto a
 * double-line border style by sorting each width into thin or thick and the gap into small, medium
 * or large. All comparisons against the thresholds are strict, so a width of exactly 3 counts as
 * thin, and a gap of exactly 6 counts as medium.
 */
using System;

namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtStyleBorderLine
	{
		public const double LargeDistanceThreshold = 6;
		public const double MediumDistanceThreshold = 3;
		public const double ThicknessThreshold = 3;

		public double InnerWidth { get; set; }
		public double DistanceBetween { get; set; }
		public double OuterWidth { get; set; }

		/// <summary>
		/// Any value that does not split into exactly three space-separated tokens gives a line
		/// with all widths zero.
		/// </summary>
		public static OdtStyleBorderLine Parse(string value)
		{
			var items = value.Split(' ');
			if (items.Length != 3)
			{
				return new OdtStyleBorderLine();
			}

			return new OdtStyleBorderLine()
			{
				InnerWidth = items[0].ToPoint(),
				DistanceBetween = items[1].ToPoint(),
				OuterWidth = items[2].ToPoint(),
			};
		}

		/// <summary>
		/// Inner thickness comes from the parsed InnerWidth, but outer thickness comes from the
		/// width argument, not OuterWidth. Example: InnerWidth 1, width 4 and DistanceBetween 5
		/// give Thin, Thick, Medium, which is ThinThickMediumGap on a top or left edge.
		/// </summary>
		public BorderStyle GetBorderStyle(double width, MultipleBorderTypes types)
		{
			var p = new Param()
			{
				InnerWidth = this.InnerWidth > ThicknessThreshold ? Param.Width.Thick : Param.Width.Thin,
				OuterWidth = width > ThicknessThreshold ? Param.Width.Thick : Param.Width.Thin,
				DistanceBetween = DistanceBetween > LargeDistanceThreshold ? Param.Gap.Large :
					DistanceBetween > MediumDistanceThreshold ? Param.Gap.Medium :
					Param.Gap.Small
			};
			// On a right or bottom edge the two widths swap, so the example above becomes
			// ThickThinMediumGap.
			if ((types & (MultipleBorderTypes.Right | MultipleBorderTypes.Bottom)) != 0)
			{
				var temp = p.InnerWidth;
				p.InnerWidth = p.OuterWidth;
				p.OuterWidth = temp;
			}
			// Equal thicknesses, both thin or both thick, match no pattern and fall back to
			// Double.
			return (p.InnerWidth, p.OuterWidth, p.DistanceBetween) switch
			{
				(Param.Width.Thin, Param.Width.Thick, Param.Gap.Small) => BorderStyle.ThinThickSmallGap,
				(Param.Width.Thin, Param.Width.Thick, Param.Gap.Medium) => BorderStyle.ThinThickMediumGap,
				(Param.Width.Thin, Param.Width.Thick, Param.Gap.Large) => BorderStyle.ThinThickLargeGap,
				(Param.Width.Thick, Param.Width.Thin, Param.Gap.Small) => BorderStyle.ThickThinSmallGap,
				(Param.Width.Thick, Param.Width.Thin, Param.Gap.Medium) => BorderStyle.ThickThinMediumGap,
				(Param.Width.Thick, Param.Width.Thin, Param.Gap.Large) => BorderStyle.ThickThinLargeGap,
				_ => BorderStyle.Double,
			};
		}

		/// <summary>
		/// Sorted form of the line, used only as the key of the switch above.
		/// </summary>
		internal struct Param
		{
			public Gap DistanceBetween { get; set; }
			public Width InnerWidth { get; set; }
			public Width OuterWidth { get; set; }

			public enum Gap
			{
				Small,
				Medium,
				Large,
			}

			public enum Width
			{
				Thin,
				Thick,
			}
		}
	}
}
