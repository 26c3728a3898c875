/*
 * Represents a CIDFontType0 descendant font. The factory registered in the static constructor
 * wraps existing dictionaries, Create and Initialize stamp the subtype on new ones, and
 * GetEmbeddedFontProgram picks a font parser from the descriptor's FontFile3 stream.
 */
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfType0CIDFont : PdfCIDFont
    {
        internal static PdfType0CIDFont Create()
        {
            var font = new PdfType0CIDFont(PdfDictionary.Create());
            // Initialize is what writes the Subtype entry, so a font created without it would have
            // none.
            font.Initialize();
            return font;
        }

        static PdfType0CIDFont()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfType0CIDFont(dictionary)));
        }

        private PdfType0CIDFont(PdfDictionary dictionary) : base(dictionary)
        { }
        internal PdfType0CIDFont(PdfCIDSystemInfo characterCollection, PdfFontDescriptor fontDescriptor, PdfCIDFontWidths widths) : base(characterCollection, fontDescriptor, widths)
        { }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.CIDFontType0;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.CIDFontType0); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.CIDFontType0); }
        }

        protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            var embeddedFontProgram = this.FontDescriptor.FontFile3;
            // Only FontFile3 is consulted here. CIDFontType0C data is parsed as a compact font and
            // OpenType data as an OpenType font; a missing stream or any other subtype gives null.
            switch (embeddedFontProgram?.Subtype)
            {
                case PdfObjectType.CIDFontType0C:
                    return new PdfCompactFontProgram(embeddedFontProgram.ReadAll());
                case PdfObjectType.OpenType:
                    return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());
            }
            return null;
        }
    }
}
