/*
 * Represents a simple font whose Subtype is Type1 or MMType1. It finds the embedded program in
 * FontFile first, and otherwise in a FontFile3 whose subtype is Type1C or OpenType. The program's
 * built-in encoding depends on its kind: a Type1 program supplies its own encoding, a compact
 * program implies Standard, and any other kind gives none.
 */
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfType1Font : PdfSimpleFont
    {
        /// <summary>
        /// Both subtypes are accepted when Subtype is read or validated, so multiple-master fonts
        /// also use this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedSubtypes = new[] { PdfObjectType.Type1, PdfObjectType.MMType1 };

        internal static PdfType1Font Create()
        {
            var font = new PdfType1Font(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfType1Font()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfType1Font(dictionary)));
        }

        private PdfType1Font(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal PdfType1Font(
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
            // New fonts are always written as Type1, never as MMType1.
            Subtype = PdfObjectType.Type1;
        }

        internal override PdfObjectType Subtype
        {
            get { return PdfObjectExtensions.GetSubtypeValue(this, true, false, expectedSubtypes); }
            set { PdfObjectExtensions.SetSubtypeValue(this, value, true, false, expectedSubtypes); }
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // FontFile takes precedence. FontFile3 is checked only when FontFile is absent, and an
            // unknown or missing FontFile3 subtype yields null.
            var fontFile = FontDescriptor.FontFile;
            if (fontFile != null)
                return new PdfType1FontProgram(fontFile.ReadAll());

            fontFile = FontDescriptor.FontFile3;
            switch (fontFile?.Subtype)
            {
                case PdfObjectType.Type1C: return new PdfCompactFontProgram(fontFile.ReadAll());
                case PdfObjectType.OpenType: return new PdfOpenTypeFontProgram(fontFile.ReadAll());
                default: return null;
            }
        }

        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding()
        {
            // Matching on the program's runtime type means an OpenType program, or no program at
            // all, gets a null built-in encoding.
            switch (EmbeddedFontProgram)
            {
                case PdfType1FontProgram type1: return type1.Encoding;
                case PdfCompactFontProgram _: return PdfSimpleFontEncodings.Standard;
                default: return null;
            }
        }
    }
}
