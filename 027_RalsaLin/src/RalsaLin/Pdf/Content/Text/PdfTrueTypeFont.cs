/*
 * Represents a TrueType simple font dictionary. It registers a factory so existing dictionaries
 * are wrapped as this type, and it stamps the TrueType subtype on new ones. It also decides which
 * embedded program and base encoding apply: the program comes from FontFile2 or, failing that, an
 * OpenType FontFile3, and the encoding depends on the descriptor's symbolic flag.
 */
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;
using System;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfTrueTypeFont : PdfSimpleFont
    {
        internal static PdfTrueTypeFont Create()
        {
            // Initialize must run after construction so the empty dictionary receives its Subtype
            // entry.
            var font = new PdfTrueTypeFont(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfTrueTypeFont()
        {
            // Registering in the static constructor ties the dictionary factory to the first use
            // of this type.
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfTrueTypeFont(dictionary)));
        }

        private PdfTrueTypeFont(PdfDictionary dictionary) : base(dictionary)
        { }
        internal PdfTrueTypeFont(PdfBasicFontFace documentFace, PdfToUnicodeCMap toUnicode, PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding, PdfSimpleFontEncoding implicitBaseEncoding) : base(documentFace, toUnicode, widths, fontDescriptor, encoding, implicitBaseEncoding)
        { }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.TrueType;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.TrueType); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.TrueType); }
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            var embeddedFontProgram = this.FontDescriptor.FontFile2;
            if (embeddedFontProgram != null)
                return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());

            // FontFile3 is accepted only with subtype OpenType; any other subtype falls through to
            // null.
            embeddedFontProgram = this.FontDescriptor.FontFile3;
            if (embeddedFontProgram != null)
            {
                switch (embeddedFontProgram.Subtype)
                {
                    case PdfObjectType.OpenType:
                        return new PdfOpenTypeFontProgram(embeddedFontProgram.ReadAll());
                }
            }
            return null;
        }

        /// <summary>
        /// Standard is returned for nonsymbolic fonts and also when there is no descriptor, because
        /// a null Flags result is not true. Only a descriptor flagged symbolic yields null.
        /// </summary>
        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding()
            => this.FontDescriptor?.Flags.IsSymbolic() != true
                ? PdfSimpleFontEncodings.Standard
                : null;
    }
}
