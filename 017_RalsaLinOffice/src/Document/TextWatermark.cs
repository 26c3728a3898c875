using System;
using System.Linq;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.External.OfficeDocument;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a text watermark. Before setting the <see cref="Text"/> property, one must insert the watermark in the document by 
    /// calling <see cref="HeaderFooter.InsertWatermark(RalsaLin.Office.Document.TextWatermark)"/> or 
    /// <see cref="Section.InsertWatermark(RalsaLin.Office.Document.TextWatermark)"/>.
    /// </summary>
    public class TextWatermark : Watermark
    {
        /// <summary>
        /// Created lazily by the TextBox getter; the internal constructor supplies one read from an
        /// existing document instead.
        /// </summary>
        private TextBox textBox;

        /// <summary>
        /// Initializes a new instance of the <see cref="TextWatermark"/> class.
        /// </summary>
        /// <param name="document">The document where the new watermark will be inserted.</param>
        /// <param name="text">The text displayed in the watermark.</param>
        public TextWatermark(DocumentModel document, string text) : this(document, text, 0, 0)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TextWatermark"/> class.
        /// </summary>
        /// <param name="document">The document where the new watermark will be inserted.</param>
        /// <param name="text">The text displayed in the watermark.</param>
        /// <param name="width">The width, in points, of the watermark. If it is less than or equal to zero, the value is calculated to wrap the text across the available width, with one line
        /// for each paragraph mark in the text.</param>
        /// <param name="height">The height, in points, of the watermark. If it is less than or equal to zero, the value is calculated to fit the text vertically centered in the 
        /// available area in the document, using the default font.</param>
        public TextWatermark(DocumentModel document, string text, double width, double height)
            : this(document, text, width, height, LengthUnit.Point)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TextWatermark"/> class.
        /// </summary>
        /// <param name="document">The document where the new watermark will be inserted.</param>
        /// <param name="text">The text displayed in the watermark.</param>
        /// <param name="width">The width of the watermark. If it is less than or equal to zero, the value is calculated to wrap the text across the available width, with one line
        /// for each paragraph mark in the text.</param>
        /// <param name="height">The height of the watermark. If it is less than or equal to zero, the value is calculated to fit the text vertically centered in the available area 
        /// in the document, using the default font.</param>
        /// <param name="lengthUnit">The <see cref="LengthUnit"/> of the given <c>width</c> and <c>height</c>.</param>
        public TextWatermark(DocumentModel document, string text, double width, double height, LengthUnit lengthUnit)
        {
            // Document must be set before Text and Size, because both go through the TextBox
            // getter, which builds the text box from Document.
            Document = document;
            Text = text;
            Size = new Size(width, height, lengthUnit);
        }

        /// <summary>
        /// Wraps a text box that already exists, so the default layout, colour and semitransparency
        /// set by the TextBox getter are not applied.
        /// </summary>
        internal TextWatermark(TextBox textBox)
        {
            Document = textBox.Document;
            this.textBox = textBox;
        }

        /// <summary>
        /// Gets or sets the size of the <see cref="TextWatermark"/>.
        /// </summary>
        /// <remarks>
        /// When set, the width and height must be greater than or equal to zero. If the height is set to zero, only the width is used for the sizing (and vice versa).
        /// </remarks>
        public Size Size
        {
            get
            {
                return TextBox.Layout.Size;
            }
            set
            {
                TextBox.Layout.Size = value;
            }
        }

        /// <summary>
        /// Gets or sets the text displayed in the watermark.
        /// </summary>
        /// <remarks>
        /// The text can have any character. If it consists of multiple paragraphs, or there are line or page breaks in the text, the first paragraph of the text is used to format all the text.
        /// </remarks>
        /// <exception cref="ArgumentOutOfRangeException">Value contains one or more characters this property does not support.</exception>
        public string Text
        {
            get
            {
                // Only the first paragraph is read; the Text setter always writes into that
                // paragraph.
                return TextBox.Blocks.Cast<Paragraph>(0).Inlines.Content.ToString();
            }
            set
            {
                Paragraph paragraph = TextBox.Blocks.Cast<Paragraph>(0);
                // The format is read before clearing, so the new inlines inherit the formatting of
                // the first existing run.
                CharacterFormat characterFormat = GetFirstTextBoxRun().CharacterFormat;
                paragraph.Inlines.Clear();
                // Line and page breaks in the value become special-character inlines here, and
                // EstimateSize and WidestLineLength count them as line ends.
                foreach (Inline item in Run.EscapeSpecialCharacters(Document, value, characterFormat))
                {
                    paragraph.Inlines.Add(item);
                }
            }
        }

        /// <summary>
        /// Gets or sets the name of the font in which to display the text.
        /// </summary>
        /// <remarks>The name of the font may have a maximum length of 31 characters.</remarks>
        /// <exception cref="ArgumentNullException">value is <see langword="null"/>.</exception>
        /// <exception cref="ArgumentException">Value has a Length value of 0.</exception>
        /// <exception cref="ArgumentOutOfRangeException">Value is longer than the maximum allowed length of 31 characters.</exception>
        public string FontName
        {
            get
            {
                return GetFirstTextBoxRun().CharacterFormat.FontName;
            }
            set
            {
                // Goes through the textBox field rather than the TextBox property, so on an
                // instance whose text box was never created this loop has nothing to visit.
                foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
                {
                    run.CharacterFormat.FontName = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets the color of the text.
        /// </summary>
        public Color Color
        {
            get
            {
                return GetFirstTextBoxRun().CharacterFormat.FontColor;
            }
            set
            {
                foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
                {
                    run.CharacterFormat.FontColor = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the text should be displayed as semitransparent.
        /// </summary>
        public bool Semitransparent
        {
            get
            {
                // Treats any alpha from 125 to 129 as semitransparent, so a colour whose alpha
                // drifted slightly after a round trip still reads as true.
                return Math.Abs(GetFirstTextBoxRun().CharacterFormat.FontColor.A - 127) <= 2;
            }
            set
            {
                // The RGB of the first run is applied to every run, so runs with other colours
                // take on the first run's colour.
                CharacterFormat characterFormat = GetFirstTextBoxRun().CharacterFormat;
                foreach (Run run in textBox.GetChildElements(true, ElementType.Run))
                {
                    run.CharacterFormat.FontColor = new Color(value
                        ? (byte)127
                        : (byte)255, characterFormat.FontColor);
                }
            }
        }

        /// <summary>
        /// Gets the <see cref="TextBox"/> which represents the text watermark.
        /// </summary>
        public TextBox TextBox
        {
            get
            {
                if (textBox == null)
                {
                    // Starts with a 0 x 0 size, which UpdateTextBoxSize later replaces with an
                    // estimated size.
                    textBox = new TextBox(Document, GetCenteredBehindTheTextLayout(new Size(0, 0), true));
                    textBox.SetShapeTypeUnsafe(ShapeType.TextPath);
                    textBox.TextBoxFormat.InternalMargin = Padding.None;
                    textBox.Outline.Fill.SetEmpty();
                    Paragraph paragraph = new Paragraph(Document, new Run(Document));
                    paragraph.ParagraphFormat.Alignment = HorizontalAlignment.Center;
                    textBox.Blocks.Add(paragraph);
                    // Color and Semitransparent use the textBox field, so the field must be
                    // assigned above before these run, or they would re-enter this getter. Color
                    // must come first because Semitransparent keeps the RGB and replaces only the
                    // alpha.
                    Color = Color.Black;
                    Semitransparent = true;
                }
                return textBox;
            }
        }

        /// <summary>
        /// Rotates the text along an imaginary diagonal from lower left to upper right.
        /// </summary>
        public void SetDiagonal()
        {
            // 315 degrees equals minus 45 degrees, so the text rises from lower left to upper
            // right.
            TextBox.Layout.Transform.Rotation = 315;
        }

        /// <summary>
        /// Sets the orientation of the text to horizontal.
        /// </summary>
        public void SetHorizontal()
        {
            TextBox.Layout.Transform.Rotation = 0;
        }

        internal void UpdateTextBoxSize()
        {
            // A size the caller set explicitly is kept; only an empty size is replaced by the
            // estimate.
            if (Size.IsEmpty)
            {
                TextBox.Layout.Size = EstimateSize();
            }
        }

        private Size EstimateSize()
        {
            // The estimate needs a Section to get the page width, so a watermark whose header or
            // footer is not under a section gets a zero size. Parent must already be set when this
            // runs.
            Section section = Parent.ParentCollection.Parent as Section;
            if (section == null || Text.Length == 0)
            {
                return new Size(0, 0);
            }
            double width = section.PageSetup.PageWidth - section.PageSetup.LeftMarginAndGutter - section.PageSetup.PageMargins.Right;
            const double ratio = 1.6666666666666665;
            // The height is proportional to the width divided by the number of characters on the
            // widest line. For example, a usable width of 468 points and a 10-character line give
            // 468 * 1.667 / 10, about 78 points for each line.
            double height = width * ratio / WidestLineLength();
            // Multiplies by the number of lines, which is the count of line breaks plus one.
            height *= TextBox.Blocks.Cast<Paragraph>(0).Inlines.Count(i =>
              {
                  SpecialCharacter sc = i as SpecialCharacter;
                  return sc != null && (sc.CharacterType == SpecialCharacterType.LineBreak ||
                  sc.CharacterType == SpecialCharacterType.CarriageReturn);
              }) + 1;
            return new Size(width, height);
        }

        private int WidestLineLength()
        {
            int max = 0, current = 0;
            foreach (Inline inline in TextBox.Blocks.Cast<Paragraph>(0).Inlines)
            {
                Run run = inline as Run;
                if (run != null)
                {
                    current += run.Text.Length;
                }
                SpecialCharacter sc = inline as SpecialCharacter;
                if (sc != null)
                {
                    if (sc.CharacterType == SpecialCharacterType.LineBreak ||
                        sc.CharacterType == SpecialCharacterType.CarriageReturn)
                    {
                        max = Math.Max(max, current);
                        current = 0;
                    }
                }
            }
            // Includes the last line, which has no break after it. The result is at least 1 here,
            // because EstimateSize has already returned when Text is empty.
            return Math.Max(max, current);
        }

        private Run GetFirstTextBoxRun()
        {
            // Can be null if the paragraph has no Run inlines, for example when the text is only
            // breaks; the getters that use it would then throw.
            return TextBox.GetChildElements(true, ElementType.Run).FirstOrDefault() as Run;
        }

        internal override Drawing.Shape Shape
        {
            get
            {
                return TextBox;
            }
        }

        internal override void UpdateBeforeSave()
        {
            UpdateTextBoxSize();
        }
    }
}
