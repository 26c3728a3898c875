/*
 * Declares a converter whose public ConvertAndAdd takes a source Paragraph, the external
 * DocumentElements collection to append to, a table-of-contents flag and a shared SimpleFlyweight
 * of external fonts. Its private members work on source inline kinds (runs, fields, special
 * characters, hyperlinks, drawings, shapes, pictures, text boxes) and return external DOM objects
 * such as DrawingObject, Shape, Image, TextFrame, Hyperlink and Text. State for the paragraph
 * being built sits in mutable instance fields. The typeface cache, list items, block callback,
 * drawing index source, metafile scale and paginator options sit in readonly fields. The nested
 * Fonts struct holds three font slots for one CharacterFormat, all null when it is constructed.
 */
using System;
using System.Collections.Generic;
using System.Text;

using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Rendering.External.Rendering.Extensions;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities;
using ExDom = RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel;
using ExShapes = RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel.Shapes;
using Media = System.Windows.Media;
using Utilities = RalsaLin.Office.Document.Utilities;

namespace RalsaLin.Office.Document.Rendering
{
    internal sealed class ParagraphConverter
    {
        /// <summary>
        /// NoInlining appears on every member here and stops the JIT from inlining the method, so
        /// each method keeps its own frame in stack traces and profiles. The constructor's
        /// parameters have the same types as the readonly fields below: a typeface cache, a
        /// ListItemCollection, a callback over Block sequences, an int source for drawing indexes,
        /// a metafile scale factor and paginator options.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public ParagraphConverter(
            External.Rendering.Extensions.TypefaceCache typefaceCache, ListItemCollection listItems,
            External.Action<System.Collections.Generic.IEnumerable<Block>, ExDom.DocumentElements> blocksConverter,
            External.Func<int> nextDrawingIndex, double metafileScaleFactor, PaginatorOptions options)
        {
        }

        /// <summary>
        /// The only public entry point. The underToc and fonts parameters have the same types as
        /// the isUnderToc and fontsStorage fields, and exBlocks has the same type as
        /// exBlockElements.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void ConvertAndAdd(Paragraph para, ExDom.DocumentElements exBlocks, bool underToc, Utilities.Flyweight.SimpleFlyweight<ExDom.Font> fonts)
        {
        }

        /// <summary>
        /// Private overload that differs from the public one only in its parameter list, taking any
        /// sequence of source inlines rather than a whole paragraph.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ConvertAndAdd(IEnumerable<Inline> inlines)
		{
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddNewParagraph()
		{
		}

        /// <summary>
        /// Static, so the result depends only on the collection passed in; it returns true for
        /// every collection, including an empty one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool ContainsIgnorableInlines(InlineCollection inlines)
		{
			return true;
		}

        /// <summary>
        /// Takes the external paragraph being filled together with the source ListItem that goes
        /// with it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddListItem(ExDom.Paragraph exPara, ListItem listItem)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddInline(Inline inline)
		{
		}

        /// <summary>
        /// Takes a general Inline rather than a DrawingElement and returns the DrawingObject type.
        /// The body returns null, so any caller has to handle a null result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private ExShapes.DrawingObject ConvertDrawing(Inline inline)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddBookmarkField(string bookmarkName)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private ExShapes.Shape ConvertShape(Drawing.Shape shape)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private ExShapes.Image ConvertPicture(Picture picture)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private ExShapes.TextFrame ConvertTextBox(TextBox textBox)
		{
			return null;
		}

        /// <summary>
        /// Static and returns true for every element passed in, whatever its properties.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsDrawingHidden(DrawingElement drawingElement)
		{
			return true;
		}

        /// <summary>
        /// The source model object comes first and the external destination second, the same order
        /// used by the two setters below.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetDrawingProperties(DrawingElement source, ExShapes.DrawingObject destination)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetShapeProperties(Drawing.Shape source, ExShapes.Shape destination)
		{

		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SetSignatureLine(Drawing.Shape source, ExShapes.Shape destination)
		{
		}

        /// <summary>
        /// Static, so attaching the link uses only the two arguments and touches no converter
        /// state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void AddHyperlinkToDrawingObject(ExShapes.DrawingObject drawingObject, Hyperlink hyperlink)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddRun(Run run)
		{
		}

        /// <summary>
        /// The return type pairs each string key with an ExDom.Font value, so one text with one
        /// CharacterFormat can map to several text/font pieces.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private IEnumerable<KeyValuePair<string, ExDom.Font>> GetTextParts(string text, CharacterFormat format)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private CharacterFormat GetEffectiveCharacterFormat(CharacterFormat format)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddFormattedText(string text, ExDom.Font font)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddFormattedTextInternal(string text, ExDom.Font font)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddSmallCapsText(string text, ExDom.Font font)
		{
		}

        /// <summary>
        /// This overload addresses a range of text by startIndex and length and adds an isUpperText
        /// flag; the shorter overload above takes the whole string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddSmallCapsText(string text, int startIndex, int length, ExDom.Font font, bool isUpperText)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddField(Field field)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddSpecialCharacter(SpecialCharacter specialChar)
		{
		}

        /// <summary>
        /// Static and returns true for every element collection, empty or not.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsParagraphEmpty(ExDom.ParagraphElements elements)
		{
			return true;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddSpecialChar(ExDom.SymbolName name)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddHyperlink(Hyperlink hyperlink)
		{
		}

        /// <summary>
        /// Instance method returning the external Hyperlink, unlike CreateHyperlink below, which is
        /// static and depends only on the source hyperlink.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private ExDom.Hyperlink AddHyperlinkPart(Hyperlink hyperlink)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.Hyperlink CreateHyperlink(Hyperlink hyperlink)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddExParaElement(ExDom.DocumentObject exDocObj)
		{
		}

        /// <summary>
        /// Yields a sequence of external Text objects for one input string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private IEnumerable<ExDom.Text> SplitText(string text)
		{
			return null;
		}

        /// <summary>
        /// Returns true for every DocumentObject passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsPageBreak(ExDom.DocumentObject docObj)
		{
			return true;
		}

        // Fields

        private Paragraph paragraph;
        /// <summary>
        /// Paragraph, format, target collection and TOC flag are mutable fields, so they hold one
        /// paragraph's context at a time and an instance handles one ConvertAndAdd call at a time.
        /// </summary>
        private ParagraphFormat paragraphFormat;
        private ExDom.DocumentElements exBlockElements;
        private bool isUnderToc;
        /// <summary>
        /// The readonly fields fix each reference after construction. The objects they point to,
        /// such as the StringBuilder and the dictionary, can still change.
        /// </summary>
        private readonly External.Rendering.Extensions.TypefaceCache typefaceCache;
        private readonly ListItemCollection listItems;
        private readonly StringBuilder sb;
        private bool isUnderHyperlink;
        private Utilities.Flyweight.SimpleFlyweight<ExDom.Font> fontsStorage;
        /// <summary>
        /// Keyed by source Paragraph with untyped object values; lookups use whatever equality
        /// Paragraph defines.
        /// </summary>
        private readonly IDictionary<Paragraph, object> listParagraphs;

        /// <summary>
        /// Callback that takes a sequence of source blocks and the external collection to fill; it
        /// has the same shape as the constructor's blocksConverter parameter.
        /// </summary>
        private readonly External.Action<IEnumerable<Block>, ExDom.DocumentElements> blocksConverter;
        /// <summary>
        /// Delegate that is invoked to obtain a drawing index as an int.
        /// </summary>
        private readonly External.Func<int> nextDrawingIndex;
        private readonly double metafileScaleFactor;
        private readonly PaginatorOptions options;

        /// <summary>
        /// The external paragraph's element collection and a pending-break flag, kept in mutable
        /// fields that the private Add methods share.
        /// </summary>
        private ExDom.ParagraphElements exParagraphElements;
        private bool isBreakBeforeNextText;

        /// <summary>
        /// A mutable struct, so copying a Fonts value copies its three font slots, and a font
        /// stored into a copy is not visible through the original.
        /// </summary>
        private struct Fonts
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public Fonts(CharacterFormat format, ParagraphConverter paragraphConverter)
            {
                // The explicit nulls start all three slots empty, because a struct constructor
                // must assign every field.
                this.format = format;
                this.paragraphConverter = paragraphConverter;
                this.asciiFont = null;
                this.eastAsianFont = null;
                this.hAnsiFont = null;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public ExDom.Font GetFont(CharCategory category, char testChar)
			{
				return null;
			}

            /// <summary>
            /// The ref parameter lets this overload read and overwrite whichever of asciiFont,
            /// eastAsianFont or hAnsiFont the caller passes, inside this struct instance.
            /// </summary>
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            private ExDom.Font GetFont(ref ExDom.Font fontField, CharCategory category, char testChar)
			{
				return null;
			}

            // Fields

            private readonly CharacterFormat format;
            private readonly ParagraphConverter paragraphConverter;
            /// <summary>
            /// One slot per font category, and all three share the readonly format and converter
            /// above.
            /// </summary>
            private ExDom.Font asciiFont;
            private ExDom.Font eastAsianFont;
            private ExDom.Font hAnsiFont;
        }
    }
}
