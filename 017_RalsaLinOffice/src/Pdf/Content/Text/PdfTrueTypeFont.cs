/*
 * Represents a simple font whose Subtype is TrueType. It can be created empty, built from already
 * parsed parts, or wrapped around an existing dictionary through the factory registered when the
 * type is first used. It finds the embedded program in FontFile2 or in an OpenType FontFile3. It
 * treats Standard as the program's built-in encoding unless the descriptor marks the font
 * symbolic.
 */
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfTrueTypeFont : PdfSimpleFont
    {
        internal static PdfTrueTypeFont Create()
        {
            var font = new PdfTrueTypeFont(PdfDictionary.Create());
            // Initialize runs after construction so that the new dictionary receives its Subtype
            // entry.
            font.Initialize();
            return font;
        }

        static PdfTrueTypeFont()
        {
            // The static constructor registers a factory that wraps existing dictionaries in this
            // type.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfTrueTypeFont(dictionary)));
        }

        private PdfTrueTypeFont(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal PdfTrueTypeFont(
            PdfBasicFontFace documentFace,
            PdfToUnicodeCMap toUnicode,
            PdfSimpleFontWidths widths,
            PdfFontDescriptor fontDescriptor,
            PdfSimpleFontEncoding encoding,
            PdfSimpleFontEncoding implicitBaseEncoding
            ) : base(documentFace, toUnicode, widths, fontDescriptor, encoding, implicitBaseEncoding)
        {
        }

        internal override void Initialize()
        {
            base.Initialize();
            Subtype = PdfObjectType.TrueType;
        }

        internal override PdfObjectType Subtype
        {
            // Reads and writes the Subtype entry, with TrueType as the only expected value.
            get { return PdfObjectExtensions.GetSubtypeValue(this, true, false, PdfObjectType.TrueType); }
            set { PdfObjectExtensions.SetSubtypeValue(this, value, true, false, PdfObjectType.TrueType); }
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // FontFile2 wins when both entries exist. A FontFile3 is accepted only when its
            // subtype is OpenType; any other subtype falls through to null.
            var fontFile = FontDescriptor.FontFile2;
            if (fontFile != null)
                return new PdfOpenTypeFontProgram(fontFile.ReadAll());

            fontFile = FontDescriptor.FontFile3;
            if (fontFile != null && fontFile.Subtype == PdfObjectType.OpenType)
                return new PdfOpenTypeFontProgram(fontFile.ReadAll());

            return null;
        }

        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding()
        {
            var fontDescriptor = FontDescriptor;
            // A symbolic font gets no built-in encoding. When the descriptor is missing, the code
            // falls through to Standard.
            if (fontDescriptor != null && PdfFontDescriptorFlagsHelper.IsSymbolic(fontDescriptor.Flags))
                return null;

            return PdfSimpleFontEncodings.Standard;
        }
    }
}
