/*
 * Base for formatters that lay out a paragraph line by line, giving each one its own line builder
 * and glyph run buffer. One Create overload chooses a formatter from an explicit mode, and the
 * other chooses WPF when it is usable and the default formatter otherwise. Measure drives the
 * subclass's FormatLine across the paragraph to total the line heights and keep the widest line.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
	using System;

	abstract class TextFormatter : SimpleTextFormatter
	{
		/// <summary>
		/// Created once per formatter instance and reused by that instance.
		/// </summary>
		protected TextLineBuilder LineBuilder
		{
			get;
		} = new TextLineBuilder();

		protected GlyphRunBuffer GlyphRunBuffer
		{
			get;
		} = new GlyphRunBuffer();

		public abstract TextFormattingMode Mode
		{
			get;
		}

		/// <summary>
		/// Default mode needs no checks; the two WPF modes verify WPF usage first and differ only
		/// in the boolean passed to WpfTextFormatter; HarfBuzz and any unlisted value throw
		/// NotSupportedException.
		/// </summary>
		public static TextFormatter Create(TextFormattingMode textFormattingMode,
			IWpfFontPackageProvider fontPackageProvider = null,
			double pixelsPerDip = double.NaN)
		{
			switch (textFormattingMode)
			{
				case TextFormattingMode.Default:
					return new DefaultTextFormatter();
				case TextFormattingMode.WPF:
					WpfInterop.VerifyWpfUsage(false);
					// Converts the pixels-per-DIP value to pixels per point with a 96/72 factor before
					// passing it to WPF; NaN stays NaN.
					return new WpfTextFormatter(false, fontPackageProvider: fontPackageProvider, pixelsPerDip: pixelsPerDip * 96 / 72);
				case TextFormattingMode.WPFDisplay:
					WpfInterop.VerifyWpfUsage(false);
					return new WpfTextFormatter(true, fontPackageProvider: fontPackageProvider, pixelsPerDip: pixelsPerDip * 96 / 72);
				case TextFormattingMode.HarfBuzz:
					throw new NotSupportedException("HarfBuzz text formatting cannot be used on the current platform.");
			}

			throw new NotSupportedException();
		}

		/// <summary>
		/// The GDI-compatible metrics flag is passed as the WpfTextFormatter boolean, and the
		/// provider and pixels-per-DIP value are used only on the WPF path.
		/// </summary>
		public static TextFormatter Create(IWpfFontPackageProvider fontPackageProvider = null,
			bool useGDICompatibleFontMetrics = false,
			double pixelsPerDip = double.NaN)
		{
			if (WpfInterop.CanUseWpf)
			{
				return new WpfTextFormatter(useGDICompatibleFontMetrics, fontPackageProvider: fontPackageProvider, pixelsPerDip: pixelsPerDip * 96 / 72);
			}

			return new DefaultTextFormatter();
		}

		/// <summary>
		/// Starting at firstCharIndex, formats one line at a time and advances by its length; e.g.
		/// lines of width 40 and 60 with height 12 each give Size(60, 24). A start at or past the
		/// text end gives Size(0, 0).
		/// </summary>
		public sealed override Size Measure(TextParagraph paragraph, int firstCharIndex, double paragraphWidth)
		{
			double width = 0;
			double height = 0;

			int charIndex = firstCharIndex;
			while (charIndex < paragraph.Text.Length)
			{
				TextLine line = FormatLine(paragraph, charIndex, paragraphWidth);

				double lineWidth = line.Width;
				if (lineWidth > width)
				{
					width = lineWidth;
				}

				height += line.Height;
				charIndex += line.Length;
			}

			return new Size(width, height);
		}

		/// <summary>
		/// Measure advances by the returned line's Length, so a line before the end of the text
		/// needs a positive Length for measuring to finish.
		/// </summary>
		public abstract TextLine FormatLine(TextParagraph paragraph, int firstCharIndex, double paragraphWidth);
	}
}
