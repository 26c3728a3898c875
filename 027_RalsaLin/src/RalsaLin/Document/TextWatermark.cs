/*
 * Represents a watermark as a text-path shape that holds one centered paragraph. The shape is
 * created lazily by the TextBox getter, which defaults the text to black and semitransparent. Font
 * name, color and transparency are read from the first run and written to every run. When no size
 * was set, the height is estimated from the page's usable width and the line count, and this runs
 * again before each save.
 */
using System;
using System.Linq;
using RalsaLin.Document;
using RalsaLin.Document.Drawing;

namespace RalsaLin.Document
{
	public class TextWatermark : Watermark
	{
		private TextBox textBox;

		public TextWatermark(DocumentModel document, string text)
			: this(document, text, 0, 0)
		{
		}

		public TextWatermark(DocumentModel document, string text, double width, double height)
			: this(document, text, width, height, LengthUnit.Point)
		{
		}

		public TextWatermark(DocumentModel document, string text, double width, double height, LengthUnit lengthUnit)
		{
			Document = document;
			Text = text;
			Size = new Size(width, height, lengthUnit);
		}

		internal TextWatermark(TextBox textBox)
		{
			Document = textBox.Document;
			this.textBox = textBox;
		}

		public Size Size
		{
			get { return TextBox.Layout.Size; }
			set { TextBox.Layout.Size = value; }
		}

		public string Text
		{
			get { return TextBox.Blocks.Cast<Paragraph>(0).Inlines.Content.ToString(); }
			set
			{
				var p = TextBox.Blocks.Cast<Paragraph>(0);
				// The first run's format is captured before the inlines are cleared, so the new
				// runs keep its font and color.
				var characterFormat = GetFirstTextBoxRun().CharacterFormat;
				p.Inlines.Clear();
				foreach (var inline in Run.EscapeSpecialCharacters(Document, value, characterFormat))
					p.Inlines.Add(inline);
			}
		}

		public string FontName
		{
			get { return GetFirstTextBoxRun().CharacterFormat.FontName; }
			set
			{
				// The field is used directly here. It is always set after construction, because
				// the public constructors assign Text, and that goes through the TextBox getter.
				foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
					run.CharacterFormat.FontName = value;
			}
		}

		public Color Color
		{
			get { return GetFirstTextBoxRun().CharacterFormat.FontColor; }
			set
			{
				foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
					run.CharacterFormat.FontColor = value;
			}
		}

		public bool Semitransparent
		{
			// Alpha values from 125 to 129 count as semitransparent. For example, 128 gives true
			// and 255 gives false.
			get { return Math.Abs(GetFirstTextBoxRun().CharacterFormat.FontColor.A - 127) <= 2; }
			set
			{
				// Only alpha changes: each run gets alpha 127 or 255 combined with the first run's
				// color.
				var cf = GetFirstTextBoxRun().CharacterFormat;
				foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
					run.CharacterFormat.FontColor = new Color(value ? (byte)127 : (byte)255, cf.FontColor);
			}
		}

		public TextBox TextBox
		{
			get
			{
				if (textBox == null)
				{
					// The field is assigned before the defaults below, so their setters work on
					// this box and do not start creating another one.
					textBox = new TextBox(Document, GetCenteredBehindTheTextLayout(new Size(0, 0)));
					textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
					textBox.TextBoxFormat.InternalMargin = Padding.None;
					textBox.Outline.Fill.SetEmpty();

					var paragraph = new Paragraph(Document, new Run(Document)) {ParagraphFormat = {Alignment = HorizontalAlignment.Center}};
					textBox.Blocks.Add(paragraph);

					// defaults
					Color = Color.Black;
					// This must follow Color, because it keeps the color and replaces only the
					// alpha. Assigning Color afterwards would replace the alpha again.
					Semitransparent = true;
				}
				return textBox;
			}
		}

		public void SetDiagonal()
		{
			// 45*7 gives 315 degrees.
			TextBox.Layout.Transform.Rotation = 45*7;
		}

		public void SetHorizontal()
		{
			TextBox.Layout.Transform.Rotation = 0;
		}

		internal void UpdateTextBoxSize()
		{
			if (Size.IsEmpty)
				TextBox.Layout.Size = EstimateSize();
		}

		private Size EstimateSize()
		{
			var section = Parent.ParentCollection.Parent as Section;
			if (section == null || Text.Length == 0)
				return new Size(0, 0);

			// Usable width is the page width minus the left margin with gutter and minus the right
			// margin.
			var actualWidth = section.PageSetup.PageWidth - section.PageSetup.LeftMarginAndGutter - section.PageSetup.PageMargins.Right;
			var pixelsToPixelInCm = 1.6666666666666665;
			// Although named as a width, this becomes the height of the Size. For example, a
			// 468-point usable width and a widest line of 10 characters give 468*1.6667/10 = 78.
			var estimatedWidth = actualWidth*pixelsToPixelInCm/WidestLineLength();
			// Scales by the line count, which is the number of line breaks and carriage returns
			// plus one. For example, one break doubles 78 to 156.
			estimatedWidth = estimatedWidth*(TextBox.Blocks.Cast<Paragraph>(0).Inlines.Count(i => { var s = i as SpecialCharacter; return s != null && (s.CharacterType == SpecialCharacterType.LineBreak || s.CharacterType == SpecialCharacterType.CarriageReturn); }) + 1);

			return new Size(actualWidth, estimatedWidth);
		}

		private int WidestLineLength()
		{
			var longestRun = 0;
			var totalRun = 0;
			// Sums run text lengths between breaks. For example, "AB", a break, then "CDE" gives
			// lines of 2 and 3, so the result is 3.
			foreach (var inline in TextBox.Blocks.Cast<Paragraph>(0).Inlines)
			{
				var run = inline as Run;
				if (run != null)
					totalRun += run.Text.Length;
				var specialCharacter = inline as SpecialCharacter;
				if (specialCharacter != null && (specialCharacter.CharacterType == SpecialCharacterType.LineBreak || specialCharacter.CharacterType == SpecialCharacterType.CarriageReturn))
				{
					// newline, carriage return
					longestRun = Math.Max(longestRun, totalRun);
					totalRun = 0;
				}
			}
			return Math.Max(longestRun, totalRun);
		}

		private Run GetFirstTextBoxRun()
		{
			return TextBox.GetChildElements(true, ElementType.Run).FirstOrDefault() as Run;
		}

		internal override Shape Shape
		{
			get { return TextBox; }
		}

		/// <summary>
		/// Re-estimates the size only when Size is still empty, so it follows any text changes.
		/// </summary>
		internal override void UpdateBeforeSave()
		{
			UpdateTextBoxSize();
		}
	}
}
