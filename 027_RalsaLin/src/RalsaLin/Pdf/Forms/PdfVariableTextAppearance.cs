/*
 * Builds the normal appearance stream of text, combed, password, multiline and list box fields.
 * GetInitialTextContent reuses or creates the appearance form, finds or adds a Tx marked-content
 * section, empties it, and returns a clipped group placed inside it. UpdateText lays the text out
 * with PdfFormattedText, chooses a scale factor and origin, and draws the result through one
 * matrix. It also writes any truncated text back to the field. The EndEdit at the end of
 * UpdateText closes the BeginEdit opened in GetInitialTextContent, so the two must run as a pair.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    /// <summary>
	/// Represents a variable text('Tx') appearance of the PDF annotation.
	/// </summary>
	internal sealed class PdfVariableTextAppearance : PdfFieldAppearance
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfName TxMarkedContentTag = PdfName.Intern("Tx");

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfVariableTextField field;
		/// <summary>
		/// Line spacing for multiline layout; the setter rejects negative values.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double lineHeight;

		internal PdfVariableTextAppearance(PdfVariableTextField field) : base(field)
		{
			this.field = field;
		}

		private protected override PdfField Field
		{
			get => field;
		}

        /// <summary>
		/// Gets or sets the width of the border of the annotation. The default value is 1.
		/// </summary>
		public double BorderWidth
		{
			get => BorderWidthCore;
			set => BorderWidthCore = value;
		}

		/// <summary>
		/// Gets or sets the border style of the annotation. The default value is <see cref="PdfBorderStyle.Solid"/>.
		/// </summary>
		public PdfBorderStyle BorderStyle
		{
			get => BorderStyleCore;
			set => BorderStyleCore = value;
		}

		/// <summary>
		/// Gets or sets the dash pattern of the border of the annotation. The default value depends on the border style.
		/// For <see cref="PdfBorderStyle.Dashed"/> the default value is [3 n] where n is equal to the <see cref="BorderWidth"/> value.
		/// For other styles the default value is <see cref="PdfLineDashPattern.Normal"/>.
		/// </summary>
		public PdfLineDashPattern BorderDashPattern
		{
            get => BorderDashPatternCore;
            set => BorderDashPatternCore = value;
		}

		/// <summary>
		/// Gets or sets the border color of the annotation.
		/// </summary>
		public PdfColor? BorderColor
		{
			get => BorderColorCore;
			set => BorderColorCore = value;
		}

		/// <summary>
		/// Gets or sets the background color of the annotation.
		/// </summary>
		public PdfColor? BackgroundColor
		{
            get => BackgroundColorCore;
            set => BackgroundColorCore = value;
		}

		/// <summary>
		/// Gets or sets the font color of the annotation.
		/// </summary>
		public PdfColor FontColor
		{
            get => FontColorCore;
            set => FontColorCore = value;
		}

		/// <summary>
		/// Gets or sets the font size of the annotation. If the value is 0 the annotation automatically calculates a size based on its bounds.
		/// </summary>
		public double FontSize
		{
            get => FontSizeCore;
            set => FontSizeCore = value;
		}

		/// <summary>
		/// Gets or sets the font of the text of the annotation, including font family name (such as "Arial"), the style (italic, bold) and charset.
		/// </summary>
		public PdfFontFace FontFace
		{
            get => FontFaceCore;
            set => FontFaceCore = value;
		}

		/// <summary>
		/// Gets or sets the text alignment of the annotation.
		/// </summary>
		public PdfTextAlignment TextAlignment
		{
            get => TextAlignmentCore;
            set => TextAlignmentCore = value;
		}

        public double LineHeight
		{
			get => lineHeight;
			set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException(nameof(value), "Argument is less than zero.");

				// Change notification is raised only for a different value, and it fires before
				// the new value is stored.
				if (LineHeight != value)
					OnChanged();

				lineHeight = value;
			}
		}

		private protected override void UpdateCore()
		{
			// Unlike a direct UpdateText call, which edits only the Tx section of an existing
			// form, this path clears the appearance first.
			Clear();

			UpdateText();
		}

		internal void UpdateText()
        {
			PdfFieldFlags fieldFlags = field.FieldFlags;
			string text = field.Text;
			PdfContentGroup initialTextContent = GetInitialTextContent(out PdfSize size);

			if (!String.IsNullOrEmpty(text))
			{
				string initialText = text;

				// The drawn text is cut to MaxLen. For example, "ABCDEF" with MaxLen 4 draws
				// "ABCD".
				int? maxLength = field.MaxLen;
				if (maxLength != null && initialText.Length > maxLength.Value)
					initialText = initialText.Substring(0, maxLength.Value);

				bool isListBox = field.FieldType == PdfFieldType.ListBox;
				bool isMultiline = isListBox || PdfFieldFlagsHelper.Has(fieldFlags, PdfFieldFlags.Multiline);

				// Single-line fields show line breaks as spaces.
				if (!isMultiline)
					initialText = UnicodeUtility.NewLineRegex.Replace(initialText, " ");

				PdfFontFace fontFace = FontFace;
				string passwordInitialText = null;
				bool isPassword = PdfFieldFlagsHelper.Has(fieldFlags, PdfFieldFlags.Password);
				// The mask has the same length as the text and uses a bullet, or '*' when the font
				// lacks a bullet.
				if (isPassword)
					passwordInitialText = new string(fontFace.ContainsCharacter('\u2022') ? '\u2022' : '*', initialText.Length);

				Thickness padding = Text.Padding;
				double totalWidth = padding.Left, totalHeight;
				// fontSize is the scale factor applied through the drawing matrix. It stays 1
				// unless the automatic size (FontSize 0) shrinks or grows the laid-out text.
				double fontSize = 1;

				double boundsWidth = size.Width - (padding.Left + padding.Right);
				double combWidth = 0;
				PdfTextAlignment textAlignment = TextAlignment;

				using PdfFormattedText content = new PdfFormattedText();
				Text.InitializeFormattedText(content);

				// Lines are appended with AppendLine between them, so empty lines still take up
				// height.
				if (isMultiline)
                {
					content.MaxTextWidth = boundsWidth;
					content.TextAlignment = textAlignment;
					content.LineHeight = lineHeight;
					string[] lines = UnicodeUtility.NewLineRegex.Split(initialText);
					if (lines[0].Length > 0)
						content.Append(lines[0]);
					for (int i = 1; i < lines.Length; i++)
                    {
						content.AppendLine();
						if (lines[i].Length > 0)
							content.Append(lines[i]);
                    }
				}
				else
					content.Append(passwordInitialText ?? initialText);

				double contentWidth = content.Width;
				if (isMultiline)
				{
					if (isListBox)
                    {
						PdfListBoxField listBox = (PdfListBoxField)field;
						int topIndex = listBox.TopIndex;
						PdfFormattedText.LineCollection lines = content.Lines;
						// The vertical origin is offset by the height returned for TopIndex, so
						// the list appears scrolled to that entry.
						totalHeight = size.Height - padding.Top - lines.GetHeight(topIndex);
						ICollection<int> selectedIndices = listBox.SelectedIndices;
						if (selectedIndices.Count > 0)
                        {
							double hCoord = padding.Left / 2, wCoord = size.Width - ((padding.Left + padding.Right) / 2);
							// A filled rectangle is drawn behind each selected entry, spanning the
							// width between half the left and half the right padding.
							PdfColor color = PdfColor.FromRgb(0.600006, 0.756866, 0.854904);
							foreach (int selectedIndex in selectedIndices)
								initialTextContent.Elements.AddPath(new List<PdfSubpath>(1) { new PdfSubpath(new PdfPoint(hCoord, totalHeight + lines.GetHeight(selectedIndex + 1)), wCoord, lines[selectedIndex].Height) }, PdfRenderingModes.Fill).FillColor = color;
                        }
                    }
					else
                    {
						double boundsHeight = size.Height - (padding.Bottom + padding.Top), textHeight = content.Height;
						if (FontSize == 0)
						{
							// Automatic sizing for multiline text only shrinks, never enlarges.
							// For example, a bounds height of 20 and a text height of 40 give a
							// scale of 0.5.
							fontSize = Math.Min(1, textHeight == 0 ? 1 : boundsHeight / textHeight);
						}
						else if (PdfFieldFlagsHelper.Has(fieldFlags, PdfFieldFlags.DoNotScroll) && !content.Lines.FitsHeight(boundsHeight, out int firstExcludedLineCharacter))
						{
							// With DoNotScroll, the text is cut at the first line that does not
							// fit and then laid out again. U+2028 is turned into '\r' so that the
							// newline split recognises it.
							if (firstExcludedLineCharacter == 0)
								firstExcludedLineCharacter = content.Lines[0].Length;
							initialText = content.ToString().Substring(0, firstExcludedLineCharacter - 1).Replace('\u2028', '\r');
							content.Clear();
							string[] lines = UnicodeUtility.NewLineRegex.Split(initialText);
							if (lines[0].Length > 0)
								content.Append(lines[0]);
							for (int i = 1; i < lines.Length; i++)
							{
								content.AppendLine();
								if (lines[i].Length > 0)
									content.Append(lines[i]);
							}
							contentWidth = content.Width;
							textHeight = content.Height;
						}
						totalHeight = size.Height - padding.Top - fontSize * textHeight;
					}
				}
				else
                {
					double boundsHeight = size.Height - (padding.Bottom + padding.Top), textHeight = content.Height;
					if (FontSize == 0)
					{
						// Single-line automatic sizing takes the smaller of the width and height
						// ratios and may enlarge. For example, bounds of 100x20 and content of
						// 200x10 give min(0.5, 2) = 0.5.
						fontSize = Math.Min(contentWidth == 0 ? 1 : boundsWidth / contentWidth, textHeight == 0 ? 1 : boundsHeight / textHeight);
					}
					else if (PdfFieldFlagsHelper.Has(fieldFlags, PdfFieldFlags.DoNotScroll) && !content.Lines.FitsWidth(boundsWidth, out int lastIncludedCharacter))
					{
						// With DoNotScroll, the text is cut to the characters that fit the width.
						// For password fields, the mask and the real text are cut to the same
						// length.
						if (isPassword)
						{
							passwordInitialText = passwordInitialText.Substring(0, lastIncludedCharacter);
							initialText = initialText.Substring(0, lastIncludedCharacter);
						}
						else
							initialText = content.ToString().Substring(0, lastIncludedCharacter);
						content.Clear();
						content.Append(passwordInitialText ?? initialText);
						contentWidth = content.Width;
						textHeight = content.Height;
					}
					if (maxLength > 0 && PdfFieldFlagsHelper.Has(fieldFlags, PdfFieldFlags.Comb))
                    {
						// Each comb cell gets an equal share of the inner width. For example,
						// width 100 and MaxLen 5 give cells of 20. contentWidth is then expressed
						// in unscaled units.
						combWidth = boundsWidth / maxLength.Value;
						double scaledCombWidth = combWidth / fontSize;
						int charactersPerLine = content.Lines.ToComb(scaledCombWidth);
						if (charactersPerLine < maxLength)
							contentWidth = charactersPerLine * scaledCombWidth;
						else
							contentWidth = boundsWidth / fontSize;
					}
					// The text is centred vertically inside the padded bounds.
					totalHeight = padding.Bottom;
					double heightDiff = (boundsHeight - (fontSize * textHeight));
					if (heightDiff != 0)
						totalHeight += heightDiff / 2;
				}

				if (textAlignment != PdfTextAlignment.Left)
                {
					// Multiline text is already aligned inside MaxTextWidth, so only the scaling
					// gap counts. For single-line text, a bounds width of 100 and content width of
					// 60 at scale 1 leave 40, so Right shifts by 40 and Center by 20.
					double residue = boundsWidth - (fontSize * (isMultiline ? boundsWidth : contentWidth));
					if (residue > 0)
						switch (textAlignment)
						{
							case PdfTextAlignment.Right:
								totalWidth += residue;
								break;
							case PdfTextAlignment.Center:
								if (combWidth == 0)
									totalWidth += residue / 2;
								else
								{
									// Combed centring shifts by whole cells. For example, a
									// residue of 60 with 20-wide cells rounds to 3 cells and
									// shifts by 1 cell, or 20.
									int fittableNum = (int)((residue / combWidth) + 0.5);
									totalWidth += ((fittableNum / 2) * combWidth);
								}
								break;
                        }
                }

				initialTextContent.DrawText(content, new PdfMatrix(fontSize, 0, 0, fontSize, totalWidth, totalHeight));

				// Truncation by MaxLen or DoNotScroll is saved back to the field's text.
				if (initialText != text)
					field.Text = initialText;
			}

			// This runs even when the text is empty, so the Tx section is left cleared.
			initialTextContent.content.EndEdit(false);
		}

		private PdfContentGroup GetInitialTextContent(out PdfSize size)
        {
			PdfRectangle bounds = field.Bounds;
			// The size is the bounds size in the frame given by the normalised rotation. The form
			// transform rotates it back onto the page.
			int rotate = PdfMatrix.GetNormalizedRotate(Orientation);
			size = PdfSize.GetTransformedSize(bounds.Size, rotate);
			PdfMatrix transform = PdfMatrix.GetCounterclockwiseRotateTransform(rotate, bounds);
			PdfContent content;
			PdfContentMark markedStart;

			PdfForm appearanceForm = Get(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty);
			if (appearanceForm == null)
			{
				// A new form gets its background, border and comb dividers drawn once, outside the
				// Tx section.
				Clear();

				appearanceForm = new PdfForm(Document, size)
				{
					Transform = transform,
				};
				Set(PdfAppearanceTrigger.Normal, PdfAppearanceState.Empty, appearanceForm);
				content = appearanceForm.Content;
				content.BeginEdit();
				markedStart = null;

				DrawBackground(content, size, BackgroundColor, FillOpacityCore, false);
				DrawBorder(content, size, BorderColor, BorderWidth, BorderStyle, BorderDashPattern, StrokeOpacityCore, BackgroundColor ?? PdfColors.White, false);
				int? maxLength = field.MaxLen;
				if (maxLength != null && PdfFieldFlagsHelper.Has(field.FieldFlags, PdfFieldFlags.Comb))
					DrawComb(content, size, BorderColor, BorderWidth, BorderStyle, BorderDashPattern, StrokeOpacityCore, Text.Padding, maxLength.Value);
			}
			else
            {
				// An existing form keeps its other content, but its box and transform are
				// refreshed to the current bounds.
				appearanceForm.SetBoundingBox(0, 0, size.Width, size.Height);
				appearanceForm.Transform = transform;
				content = appearanceForm.Content ?? appearanceForm.GetContent(field.Page, true);
				content.BeginEdit();
				markedStart = null;

				// If several Tx sections start in the form, the last one found is used.
				foreach (PdfContentElement element in content.Elements.All())
					if (element.ElementType == PdfContentElementType.Mark)
					{
						PdfContentMark mark = (PdfContentMark)element;

						if (mark.MarkType == PdfContentMarkType.Start && TxMarkedContentTag.Equals(mark.Tag.Value))
							markedStart = mark;
					}
			}

			if (markedStart == null)
			{
				// Without an existing section, an empty Tx start/end pair is appended at the end
				// of the content.
				markedStart = content.Elements.AddMark(PdfContentMarkType.Start);
                markedStart.tag = new PdfContentMarkTag(TxMarkedContentTag);
                PdfContentMark markedEnd = content.Elements.AddMark(PdfContentMarkType.End);
			}
			else
			{
				PdfContentMark markedEnd = markedStart.End;
				// Every element between the Tx start and end is removed, and an end mark is added
				// if it is missing.
				for (PdfContentElement next = markedStart.Next; !ReferenceEquals(next, markedEnd) && next != null;)
				{
					PdfContentElement element = next;
					next = element.Next;
					element.collection.Remove(element);
				}
				if (markedEnd == null)
					markedStart.collection.AddMarkAfter(markedStart, PdfContentMarkType.End);
			}

			// The returned group sits right after the start mark and is clipped to the area inside
			// the border padding.
			PdfContentGroup initialContent = markedStart.collection.AddGroupAfter(markedStart);
			DrawClipRectangle(initialContent, size, GetBorderPadding(true));
			return initialContent;
		}

		private static void DrawComb(PdfContentGroup content, PdfSize size, PdfColor? color, double width, PdfBorderStyle style, PdfLineDashPattern dashPattern, double opacity, Thickness textPadding, int maxLen)
        {
			// Dividers are drawn only for more than one cell, with a positive width and a colour,
			// and only for the Solid and Dashed styles.
			if (maxLen > 1 && width > 0 && color != null)
            {
				if (style == PdfBorderStyle.Solid || style == PdfBorderStyle.Dashed)
                {
					// maxLen-1 inner dividers are drawn. For example, width 100, padding 2+2 and
					// maxLen 4 give a step of 24 and lines at x = 26, 50 and 74. Each line runs
					// from half the border width up to the height minus the width.
					double step = (size.Width - (textPadding.Left + textPadding.Right)) / maxLen;
					double horizontalCoordinate= textPadding.Left + step;
					double guard = width / 2, maxY = size.Height - width;
					List<PdfSubpath> subpaths = new List<PdfSubpath>(maxLen - 1);
					for (int i = 0; i < subpaths.Capacity; i++)
					{
						subpaths.Add(new PdfSubpath(new PdfPoint(horizontalCoordinate, maxY), new PdfPoint(horizontalCoordinate, guard)));
						horizontalCoordinate += step;
					}

					PdfPathContent path = content.Elements.AddPath(subpaths, PdfRenderingModes.Stroke);
					path.StrokeColor = color.Value;
					path.StrokeWidth = width;
                    if (style == PdfBorderStyle.Dashed)
						path.StrokeDashPattern = dashPattern;

                    path.StrokeOpacity = opacity;
				}
            }
        }
	}
}
