using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Type 3 font whose glyphs are described by content streams rather than by an embedded font
    /// program.
    /// </summary>
    internal sealed class PdfType3Font : PdfSimpleFont
    {
        #region Static Methods

        /// <summary>
        /// Creates a new <see cref="PdfType3Font"/> instance.
        /// </summary>
        /// <returns>A new <see cref="PdfType3Font"/> instance.</returns>
        internal static PdfType3Font Create()
        {
            // The wrapper attaches itself to the new dictionary in the base constructor, so
            // Initialize writes into that same dictionary.
            var dictionary = new PdfType3Font(PdfDictionary.Create());
            // Initialize must run after construction so that both Type and Subtype entries are
            // written before the font is handed out.
            dictionary.Initialize();
            return dictionary;
        }

        #endregion

        #region Static Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontBBoxEntryInfo = new PdfDictionaryEntryInfo(
            "FontBBox",
            PdfValueTypes.Array,
            267,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FontMatrixEntryInfo = new PdfDictionaryEntryInfo(
            "FontMatrix",
            PdfValueTypes.Array,
            267,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ResourcesEntryInfo = new PdfDictionaryEntryInfo(
            "Resources",
            PdfValueTypes.Dictionary,
            267,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes static members of the <see cref="PdfType3Font"/> class.
        /// </summary>
        static PdfType3Font()
        {
            // Registers a factory so that a dictionary can be wrapped as a Type 3 font through the
            // attached-object mechanism used by GetOrCreateAttachedObject.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                dictionary => new PdfType3Font(dictionary)));
        }
        #endregion

        #region Instance Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="PdfType3Font"/> class with the specified <see cref="PdfDictionary"/>.
        /// </summary>
        /// <param name="dictionary"><see cref="PdfDictionary"/> that represents a Type 3 font.</param>
        private PdfType3Font(PdfDictionary dictionary)
            : base(dictionary)
        { }
        #endregion

        #region Instance Properties
        /// <summary>
        /// Gets or sets the Type 3 font's subtype.
        /// </summary>
        /// <value>The Type 3 font's subtype.</value>
        internal override PdfObjectType Subtype
        {
            get
            {
                // Type3 is passed as the expected subtype for both reading and writing this entry.
                return this.GetSubtypeValue(true, false, PdfObjectType.Type3);
            }
            set
            {
                this.SetSubtypeValue(value, true, false, PdfObjectType.Type3);
            }
        }
        /// <summary>
        /// Gets or sets the (required) font bounding box.
        /// A rectangle expressed in the glyph coordinate system,
        /// specifying the font bounding box.
        /// This is the smallest rectangle enclosing the shape
        /// that would result if all of the glyphs of the font
        /// were placed with their origins coincident and then
        /// filled.
        /// </summary>
        /// <remarks>
        /// If all four elements of the rectangle are zero,
        /// no assumptions can be made about the bounding box.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfRectangle FontBBox
        {
            get
            {
                // The entry is required, so the array is read without a null check and wrapped as
                // a rectangle attached to that array.
                return dictionary.GetValue<PdfArray>(FontBBoxEntryInfo).GetOrCreateAttachedObject<PdfRectangle>();
            }
            internal set
            {
                // Stores the rectangle's own source array, so the dictionary and the rectangle
                // share one array.
                dictionary[FontBBoxEntryInfo] = value.Source.AsSettable();
            }
        }

        /// <summary>
        /// Gets or sets the (required) transformation matrix from the glyph
        /// coordinate system to the text space.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfMatrix FontMatrix
        {
            get
            {
                // The cast expects the entry to be an array; PdfMatrix.FromArray decides the
                // result when the entry is absent.
                return PdfMatrix.FromArray((PdfArray)dictionary[FontMatrixEntryInfo]);
            }
            set
            {
                // An identity matrix removes the entry instead of writing it, so assigning
                // Identity clears FontMatrix from the dictionary.
                dictionary[FontMatrixEntryInfo] = (value != PdfMatrix.Identity) ? value.ToArray() : null;
            }
        }

        /// <summary>
        /// Gets or sets the (optional) named resource dictionary for the glyph
        /// descriptions.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources
        {
            get
            {
                // Null when the optional Resources entry is missing; otherwise the same attached
                // wrapper is returned on every read.
                return ((PdfDictionary)dictionary[ResourcesEntryInfo])?.GetOrCreateAttachedObject<PdfContentResources>();
            }
            set
            {
                // Assigning null removes the Resources entry.
                dictionary[ResourcesEntryInfo] = (value != null) ? value.Dictionary.AsSettable() : null;
            }
        }
        #endregion

        #region Instance Methods

        internal override void Initialize()
        {
            // The base sets Type to Font, and then the subtype is written.
            base.Initialize();

            this.Subtype = PdfObjectType.Type3;
        }

        private protected override PdfFontProgram GetEmbeddedFontProgram()
        {
            // Null means no embedded font program, so callers must handle a missing program for
            // Type 3 fonts.
            return null;
        }

        protected override PdfSimpleFontEncoding GetEmbeddedFontProgramEncoding()
        {
            // Null, with the same meaning as the missing font program above.
            return null;
        }

        #endregion
    }
}
