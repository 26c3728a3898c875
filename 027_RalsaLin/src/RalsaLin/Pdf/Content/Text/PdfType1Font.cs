/*
 * Represents a Type1 simple font. It accepts both Type1 and MMType1 as the subtype when reading,
 * and writes Type1 for new fonts. It locates the embedded font program through the descriptor and
 * derives the base encoding from that program, so the encoding depends on which kind of program
 * was found.
 */
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;
using System.Diagnostics;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfType1Font : PdfSimpleFont
    {
        /// <summary>
        /// The subtypes accepted by the Subtype getter and setter; Initialize writes Type1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedSubtypes = new PdfObjectType[]
            {
                PdfObjectType.Type1,
                PdfObjectType.MMType1,
            };

        internal static PdfType1Font Create()
        {
            var font = new PdfType1Font(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        /// <summary>
        /// The static constructor registers the dictionary factory the first time this type is
        /// used.
        /// </summary>
        static PdfType1Font()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfType1Font(dictionary)));
        }

        private PdfType1Font(PdfDictionary dictionary) : base(dictionary)
        { }
        internal PdfType1Font(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode, PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding, PdfSimpleFontEncoding implicitBaseEncoding) : base(documentFace, toUnicode, widths, fontDescriptor, encoding, implicitBaseEncoding)
        { }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.Type1;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, expectedSubtypes); }
            set { this.SetSubtypeValue(value, true, false, expectedSubtypes); }
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // The search order is FontFile as a Type1 program first, then FontFile3 as either
            // compact Type1C or OpenType; no match gives null.
            var embeddedFontProgram = this.FontDescriptor.FontFile;
            if (embeddedFontProgram != null)
                return new PdfType1FontProgram(embeddedFontProgram.ReadAll());

            embeddedFontProgram = this.FontDescriptor.FontFile3;
            switch (embeddedFontProgram?.Subtype)
            {
                case PdfObjectType.Type1C:
                    return new PdfCompactFontProgram(embeddedFontProgram.ReadAll());
                case PdfObjectType.OpenType:
                    return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());
            }
            return null;
        }

        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding()
        {
            // A Type1 program supplies its own built-in encoding and a compact program is treated
            // as Standard. An OpenType program, or no program at all, gives null.
            switch (this.EmbeddedFontProgram)
            {
                case PdfType1FontProgram type1FontProgram:
                    return type1FontProgram.Encoding;
                case PdfCompactFontProgram _:
                    return PdfSimpleFontEncodings.Standard;
                default:
                    return null;
            }
        }
    }
}
