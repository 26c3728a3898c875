/*
 * Reads a double border's three widths and maps them to one of the double-line BorderStyle values.
 * Parse fills InnerWidth, DistanceBetween and OuterWidth from three tokens. GetBorderStyle sorts
 * the inner width, a caller-given outer width and the gap into Param buckets, then matches the
 * combination.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtStyleBorderLine
	{
		/// <summary>
		/// Thresholds are strict: a gap of exactly 6 counts as Medium and exactly 3 as Small, and a
		/// width of exactly 3 is Thin.
		/// </summary>
		public const double LargeDistanceThreshold = 6; //6
		public const double MediumDistanceThreshold = 3; //3

		public const double ThicknessThreshold = 3; //3

		public double DistanceBetween { get; set; }
		public double InnerWidth { get; set; }
		public double OuterWidth { get; set; }

		/// <summary>
		/// Tokens are inner width, gap and outer width in that order; any other count yields all
		/// zeros.
		/// </summary>
		public static OdtStyleBorderLine Parse(string value)
		{
			var arguments = value.Split(' ');

			if (arguments.Length != 3)
			{
				return new OdtStyleBorderLine();
			}

			return new OdtStyleBorderLine
			{
				InnerWidth = arguments[0].ToPoint(),
				DistanceBetween = arguments[1].ToPoint(),
				OuterWidth = arguments[2].ToPoint()
			};
		}

		/// <summary>
		/// The outer width comes from the width argument, not from OuterWidth. Example: InnerWidth
		/// 1, width 4 and gap 4 give Thin, Thick and Medium, which is ThinThickMediumGap.
		/// </summary>
		public BorderStyle GetBorderStyle(double width, MultipleBorderTypes types)
		{
			var param = new Param
			{
				InnerWidth = this.InnerWidth > ThicknessThreshold ? Param.Width.Thick : Param.Width.Thin,
				OuterWidth = width > ThicknessThreshold ? Param.Width.Thick : Param.Width.Thin,
				DistanceBetween = this.DistanceBetween > LargeDistanceThreshold
					? Param.Gap.Large
					: this.DistanceBetween > MediumDistanceThreshold
						? Param.Gap.Medium
						: Param.Gap.Small
			};

			// On a right or bottom side the two widths swap, so the example above becomes
			// ThickThinMediumGap.
			if ((types & (MultipleBorderTypes.Right | MultipleBorderTypes.Bottom)) != 0)
			{
				var innerWidth = param.InnerWidth;
				param.InnerWidth = param.OuterWidth;
				param.OuterWidth = innerWidth;
			}

			// Equal widths, Thin/Thin or Thick/Thick, fall through to Double whatever the gap.
			return param switch
			{
				{InnerWidth: Param.Width.Thin, OuterWidth: Param.Width.Thick, DistanceBetween: Param.Gap.Small} => BorderStyle.ThinThickSmallGap,
				{InnerWidth: Param.Width.Thin, OuterWidth: Param.Width.Thick, DistanceBetween: Param.Gap.Medium} => BorderStyle.ThinThickMediumGap,
				{InnerWidth: Param.Width.Thin, OuterWidth: Param.Width.Thick, DistanceBetween: Param.Gap.Large} => BorderStyle.ThinThickLargeGap,
				{InnerWidth: Param.Width.Thick, OuterWidth: Param.Width.Thin, DistanceBetween: Param.Gap.Small} => BorderStyle.ThickThinSmallGap,
				{InnerWidth: Param.Width.Thick, OuterWidth: Param.Width.Thin, DistanceBetween: Param.Gap.Medium} => BorderStyle.ThickThinMediumGap,
				{InnerWidth: Param.Width.Thick, OuterWidth: Param.Width.Thin, DistanceBetween: Param.Gap.Large} => BorderStyle.ThickThinLargeGap,
				_ => BorderStyle.Double
			};
		}

		internal struct Param
		{
			public Gap DistanceBetween { get; set; }
			public Width InnerWidth { get; set; }
			public Width OuterWidth { get; set; }

			public enum Gap
			{
				Small,
				Medium,
				Large
			}

			public enum Width
			{
				Thin,
				Thick
			}
		}
	}
}
