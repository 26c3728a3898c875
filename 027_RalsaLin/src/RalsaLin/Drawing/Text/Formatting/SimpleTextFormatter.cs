namespace RalsaLin.Drawing.Text.Formatting
{
	using System;
	using System.Security;
	using System.Security.Permissions;
	using RalsaLin.Threading;

	abstract class SimpleTextFormatter : IDisposable
	{
		private protected const int TypicalCharactersPerLine = 100;

		public abstract Size Measure(TextParagraph paragraph, int firstCharIndex, double paragraphWidth);

		/// <summary>
		/// Picks GDI first, then GDI+, then a WPF or default formatter; GDI is skipped when memory
		/// fonts are required.
		/// </summary>
		public static SimpleTextFormatter Create(IWpfFontPackageProvider fontPackageProvider = null,
			bool useGDICompatibleFontMetrics = false,
			double pixelsPerDip = double.NaN,
			bool memoryFontsRequired = false,
			bool allowGdiUsage = true)
		{
			if (memoryFontsRequired)
			{
				try
				{
					// Memory fonts need unmanaged code rights; without them the GDI and GDI+ paths
					// are skipped for the managed formatter.
					new SecurityPermission(SecurityPermissionFlag.UnmanagedCode).Demand();
				}
				catch (SecurityException)
				{
					return TextFormatter.Create(fontPackageProvider, useGDICompatibleFontMetrics, pixelsPerDip);
				}
			}

			SimpleTextFormatter textFormatter;
			if (WindowsInterop.IsWindows &&
				GdiInterop.HasGdi &&
				!memoryFontsRequired &&
				allowGdiUsage &&
				TryCreateGdiTextFormatter(out textFormatter))
			{
				return textFormatter;
			}

			if (WindowsInterop.IsWindows &&
				GdiPlusInterop.HasGdiPlus &&
				TryCreateGdiPlusTextFormatter(pixelsPerDip, out textFormatter))
			{
				return textFormatter;
			}

			return TextFormatter.Create(fontPackageProvider, useGDICompatibleFontMetrics, pixelsPerDip);
		}

		static bool TryCreateGdiTextFormatter(out SimpleTextFormatter textFormatter)
		{
			if (GdiSimpleTextFormatter.CanUseGdi)
			{
				try
				{
					// A failing GDI constructor is swallowed so creation falls back to GDI+ or the
					// managed formatter.
					textFormatter = new GdiSimpleTextFormatter();
					return true;
				}
				catch
				{
					// Fall through.
				}
			}

			textFormatter = null;
			return false;
		}

		static bool TryCreateGdiPlusTextFormatter(double pixelsPerDip, out SimpleTextFormatter textFormatter)
		{
			if (GdiPlusInterop.CanUseGdiPlus)
			{
				textFormatter = new GdiPlusSimpleTextFormatter(pixelsPerDip);
				return true;
			}

			textFormatter = null;
			return false;
		}

		public virtual void Dispose()
		{ }

		private protected static TextRun GetShapeableTextRun(TextParagraph paragraph, int charIndex, bool excludeTypographyFeatures = false)
		{
			TextRun run = paragraph.GetTextRun(charIndex);

			if (run.RunType != TextRunType.Characters)
			{
				return run;
			}

			// Join runs of characters all with the same shapeable characteristics. Maximally efficient shaping
			// groups the text into the smallest strings of shapeable characters (e.g. not spaces). However, because
			// TextFormatter is relatively expensive to call, and caches based on the text input and output, we opt to
			// instead group the text into the largest shapeable strings with equal properties. This reduces the number
			// of TextFormatter invocations and maximizes cache hits, at the cost of being slightly less efficient in its
			// runtime and memory usage if each format is only used once.

			int charCount = run.Length;
			// Joins at most about one line of text; a single run longer than the limit is still
			// returned whole.
			while (charCount < TypicalCharactersPerLine)
			{
				TextRun next = paragraph.GetTextRun(charIndex + charCount);
				// Stops at the first non-character run or a run whose shaping properties differ;
				// the paragraph is assumed to return a run for any index reached here.
				if (next.RunType != TextRunType.Characters || !next.Properties.EqualsShapeable(run.Properties, excludeTypographyFeatures))
				{
					break;
				}
				charCount += next.Length;
			}

			if (charCount != run.Length)
			{
				return new TextRun(run.OffsetToFirstChar, charCount, TextRunType.Characters, run.Properties, run.Paragraph);
			}

			return run;
		}
	}
}
