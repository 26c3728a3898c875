/*
 * Represents a Type3 font, whose glyphs are defined within the PDF rather than by an embedded font
 * program, so both the program and its encoding are reported as null. It exposes the font's
 * bounding box, glyph-space matrix and optional resource dictionary as typed views over the font
 * dictionary. New instances come only from Create or from the registered dictionary factory,
 * because the dictionary constructor is private.
 */
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfType3Font : PdfSimpleFont
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontBBoxEntryInfo
            = new PdfDictionaryEntryInfo(nameof(FontBBox), PdfValueTypes.Array, 267, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontMatrixEntryInfo
            = new PdfDictionaryEntryInfo(nameof(FontMatrix), PdfValueTypes.Array, 267, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ResourcesEntryInfo
            = new PdfDictionaryEntryInfo(nameof(Resources), PdfValueTypes.Dictionary, 267, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static PdfType3Font Create()
        {
            var font = new PdfType3Font(PdfDictionary.Create());
            font.Initialize();
            return font;
        }

        static PdfType3Font()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary =>
                    new PdfType3Font(dictionary)));
        }

        private PdfType3Font(PdfDictionary dictionary) : base(dictionary)
        { }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.Type3;
        }

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.Type3); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.Type3); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfRectangle FontBBox
        {
            // The array is wrapped once as an attached PdfRectangle, and the setter stores the
            // rectangle's underlying source object.
            get { return this.dictionary.GetValue<PdfArray>(FontBBoxEntryInfo).GetOrCreateAttachedObject<PdfRectangle>(); }
            internal set { this.dictionary[FontBBoxEntryInfo] = value.Source.AsSettable(false); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfMatrix FontMatrix
        {
            get { return PdfMatrix.FromArray((PdfArray)this.dictionary[FontMatrixEntryInfo]); }
            // The identity matrix is stored as null instead of as an array; any other matrix is
            // written through ToArray.
            set { this.dictionary[FontMatrixEntryInfo] = (value == PdfMatrix.Identity ? null : value.ToArray()); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources
        {
            // A missing Resources entry gives null, and assigning null writes null to the entry.
            get { return ((PdfDictionary)this.dictionary[ResourcesEntryInfo])?.GetOrCreateAttachedObject<PdfContentResources>(); }
            set { this.dictionary[ResourcesEntryInfo] = value?.Dictionary.AsSettable(false); }
        }

        /// <summary>
        /// A Type3 font's glyph descriptions live in the font's own content, so there is no font
        /// file to parse.
        /// </summary>
        private protected override PdfFontProgram GetEmbeddedFontProgram() => null;

        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding() => null;
    }
}
