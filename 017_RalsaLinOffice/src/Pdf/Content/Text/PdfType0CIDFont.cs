/*
 * Represents a CIDFontType0 descendant font. It supports the same three construction paths as the
 * other font classes, and it finds its embedded program only in FontFile3, choosing the program
 * class from that stream's subtype.
 */
using RalsaLin.Office.Pdf.Content.Text.Formatting;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfType0CIDFont : PdfCIDFont
    {
        internal static PdfType0CIDFont Create()
        {
            var cidFont = new PdfType0CIDFont(PdfDictionary.Create());
            cidFont.Initialize();
            return cidFont;
        }

        static PdfType0CIDFont()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfType0CIDFont(dictionary)));
        }

        private PdfType0CIDFont(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal PdfType0CIDFont(
            PdfCIDSystemInfo characterCollection,
            PdfFontDescriptor fontDescriptor,
            PdfCIDFontWidths widths
            ) : base(characterCollection, fontDescriptor, widths)
        {
        }

        internal override void Initialize()
        {
            base.Initialize();
            // A font created with Create is always written with subtype CIDFontType0.
            Subtype = PdfObjectType.CIDFontType0;
        }

        internal override PdfObjectType Subtype
        {
            get { return PdfObjectExtensions.GetSubtypeValue(this, true, false, PdfObjectType.CIDFontType0); }
            set { PdfObjectExtensions.SetSubtypeValue(this, value, true, false, PdfObjectType.CIDFontType0); }
        }

        protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            var fontFile = FontDescriptor.FontFile3;
            // A missing FontFile3 yields a null subtype, which reaches the default case and
            // returns null instead of throwing. CIDFontType0C data is read as a compact font
            // program.
            switch (fontFile?.Subtype)
            {
                case PdfObjectType.CIDFontType0C: return new PdfCompactFontProgram(fontFile.ReadAll());
                case PdfObjectType.OpenType: return new PdfOpenTypeFontProgram(fontFile.ReadAll());
                default: return null;
            }
        }
    }
}
