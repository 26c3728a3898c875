using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Fonts.IO;
using RalsaLin.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Represents a font program embedded to a PDF document.
    /// </summary>
    /// <remarks>
    /// <para>The associated key and the value are as follows:</para>
    /// <list type="table">
    /// <item>
    /// <description>Key: Any</description><description>Value: A <see cref="PdfStream"/> containing the font program.</description>
    /// </item></list>
    /// <para>Example with flate encoding:</para>
    /// <code>
    /// <![CDATA[<<
    /// obj N 0
    /// Length (length in bytes of decoded data)
    /// Filter /FlateDecode    % optional, any filter or combination of filters
    /// /Length1 (length in bytes of decoded clear-text portion, if binary data)     PdfEmbeddedFontProgram.Length1
    /// /Length2 (length in bytes of decoded encrypted portion, if binary data)      PdfEmbeddedFontProgram.Length2
    /// /Length3 (length in bytes of decoded fixed-content portion, if binary data)  PdfEmbeddedFontProgram.Length3
    /// ]]></code>
    /// </remarks>
    internal sealed class PdfEmbeddedFontProgram : PdfObject
    {
    #region Entries

        /// <summary>
        /// (Required) The length in bytes of the clear-text portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the beginning of the file through
        /// the mark preceding the encrypted portion, as described in Adobe Type 1 Font Format.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length1EntryInfo = new PdfDictionaryEntryInfo("Length1", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// (Required for Type 1 fonts; not used for TrueType fonts) The length in bytes of the encrypted
        /// portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the mark preceding the ciphertext through
        /// the mark following it, as described in the Adobe Type 1 Font Format.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length2EntryInfo = new PdfDictionaryEntryInfo("Length2", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// (Required for Type 1 fonts; not used for TrueType fonts) The length in bytes of the fixed-content
        /// portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the mark preceding the ciphertext through
        /// the mark following it, as described in the Adobe Type 1 Font Format.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length3EntryInfo = new PdfDictionaryEntryInfo("Length3", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
    #endregion

        /// <summary>
        /// Represents the allowed subtypes of the <see cref="PdfEmbeddedFontProgram"/>.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedSubtypes = { PdfObjectType.Type1C, PdfObjectType.CIDFontType0C, PdfObjectType.OpenType };

        /// <summary>
        /// The font file stream's dictionary; the font bytes live in its parent stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// Created on first use so a part number is only taken when a URI is needed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PackFontUri packUri;

        /// <summary>
        /// Registers the factory so font file dictionaries get this wrapper when an attached object
        /// is requested.
        /// </summary>
        static PdfEmbeddedFontProgram() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((dictionary) => new PdfEmbeddedFontProgram(dictionary)));

        /// <summary>
        /// The two-way link makes later lookups on the dictionary return this instance.
        /// </summary>
        private PdfEmbeddedFontProgram(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal static PdfEmbeddedFontProgram Create()
        {
            // Initialize sets the default entries on the new stream's dictionary.
            var fontProgram = new PdfEmbeddedFontProgram(PdfStream.Create().Dictionary);
            fontProgram.Initialize();
            return fontProgram;
        }

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        /// <summary>
        /// Gets or sets the subtype of this <see cref="PdfObject"/>.
        /// </summary>
        /// <value>The subtype of this <see cref="PdfObject"/>.</value>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have the subtype entry.</exception>
        /// <exception cref="ArgumentException">The subtype entry value is not a name.</exception>
        /// <exception cref="NotSupportedException">This PDF object does not specify subtype
        /// or is not attached to any PDF object.</exception>
        /// <exception cref="InvalidOperationException">The inheritable value cannot be determined.</exception>
        /// <exception cref="InvalidCastException">The found subtype entry value and the expectedType are different.</exception>
        internal override PdfObjectType Subtype
        {
            // Only the listed subtypes are accepted, and the subtype is optional here.
            get => this.GetSubtypeValue(false, false, expectedSubtypes);
            set => this.SetSubtypeValue(value, false, false, expectedSubtypes);
        }

        /// <summary>
        /// (Required) The length in bytes of the clear-text portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the beginning of the file through
        /// the mark preceding the encrypted portion, as described in Adobe Type 1 Font Format.
        /// </remarks>
        /// <value>The length in bytes of clear-text portion, or <see langword="null"/> if cannot be determined.</value>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have <see cref="Length1EntryInfo"/> entry.</exception>
        /// <exception cref="InvalidCastException"><see cref="Length1EntryInfo"/> entry value is not a <see cref="PdfInteger"/>.</exception>
        public Int32? Length1
        {
            get => this.dictionary.GetValue<PdfInteger>(Length1EntryInfo)?.Value;
            // A null value passed to PdfInteger.Create sets the entry accordingly; the getter
            // returns null when absent.
            set => this.dictionary[Length1EntryInfo] = PdfInteger.Create(value);
        }

        /// <summary>
        /// (Required for Type 1 fonts; not used for TrueType fonts) The length in bytes of the encrypted
        /// portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the mark preceding the ciphertext through
        /// the mark following it, as described in the Adobe Type 1 Font Format.
        /// </remarks>
        /// <value>The length in bytes of encrypted portion, or <see langword="null"/> if cannot be determined.</value>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have <see cref="Length2EntryInfo"/> entry.</exception>
        /// <exception cref="InvalidCastException"><see cref="Length2EntryInfo"/> entry value is not a <see cref="PdfInteger"/>.</exception>
        public Int32? Length2
        {
            get => this.dictionary.GetValue<PdfInteger>(Length2EntryInfo)?.Value;
            // Same handling as Length1, for the encrypted portion.
            set => this.dictionary[Length2EntryInfo] = PdfInteger.Create(value);
        }

        /// <summary>
        /// (Required for Type 1 fonts; not used for TrueType fonts) The length in bytes of the fixed-content
        /// portion of the Type 1 font program.
        /// </summary>
        /// <remarks>
        /// If the font program is an OpenType font containing Type 1 glyph descriptions,
        /// this value shall be the number of bytes from the mark preceding the ciphertext through
        /// the mark following it, as described in the Adobe Type 1 Font Format.
        /// </remarks>
        /// <value>The length in bytes of fixed-content portion, or <see langword="null"/> if cannot be determined.</value>
        /// <exception cref="ArgumentNullException">The underlying dictionary does not have <see cref="Length3EntryInfo"/> entry.</exception>
        /// <exception cref="InvalidCastException"><see cref="Length3EntryInfo"/> entry value is not a <see cref="PdfInteger"/>.</exception>
        public Int32? Length3
        {
            get => this.dictionary.GetValue<PdfInteger>(Length3EntryInfo)?.Value;
            // Same handling as Length1, for the fixed-content portion.
            set => this.dictionary[Length3EntryInfo] = PdfInteger.Create(value);
        }

        /// <summary>
        /// Gets a <see cref="PackFontUri"/> that points this <see cref="PdfEmbeddedFontProgram"/>.
        /// </summary>
        internal PackFontUri PackUri
        {
            get
            {
                // Assumes the root is attached to a PdfDocument; each new URI takes the next part
                // number, so it is cached to stay stable.
                if (this.packUri is null)
                    this.packUri = new PackFontUri(((PdfDocument)this.dictionary.Root.AttachedObject).GetNextEmbeddedFontFilePartComponent(), new PdfEmbeddedFontFile(this));
                return this.packUri;
            }
        }

        /// <summary>
        /// The decoded bytes are copied to memory so the result stays usable after the PDF stream
        /// is closed.
        /// </summary>
        internal Stream ReadAll()
        {
            using (var stream = this.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                return stream.ToMemory(true);
        }

        /// <summary>
        /// Exposes the embedded program as a FontFile that can only be opened; the path-related
        /// members throw.
        /// </summary>
        private sealed class PdfEmbeddedFontFile : FontFile
        {
            private readonly PdfEmbeddedFontProgram fontProgram;

            internal PdfEmbeddedFontFile(PdfEmbeddedFontProgram fontProgram) => this.fontProgram = fontProgram;

            /// <summary>
            /// The program lives inside the PDF, so there is no file URI, extension or write time.
            /// </summary>
            internal override Uri Uri { get => throw new NotSupportedException(); }

            internal override String Extension { get => throw new NotSupportedException(); }

            internal override DateTime LastWriteTimeUtc { get => throw new NotSupportedException(); }

            /// <summary>
            /// Each open decodes the stream again and returns a separate in-memory copy.
            /// </summary>
            internal override Stream Open()
            {
                // The copy is taken before the using block disposes the PDF stream.
                using (var stream = this.fontProgram.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    return stream.ToMemory(true);
            }
        }
    }
}
