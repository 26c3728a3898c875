/*
 * Wraps a font-file stream's dictionary as a typed PDF object that exposes the Length1, Length2
 * and Length3 entries and a subtype limited to three embedded font formats. Instances come from
 * Create, for a new stream, or from the factory registered in the static constructor, for an
 * existing dictionary. Both paths attach the wrapper to its dictionary. The decoded font bytes are
 * read through ReadAll, or through the nested FontFile behind PackUri, which gives the font
 * loading code a URI-like handle to this stream.
 */
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts.IO;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // 9.9 Embedded Fonts
    // Table 126 Additional Entries Common to All Embedded Font Program Dictionaries
    internal sealed class PdfEmbeddedFontProgram : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PackFontUri packUri;

        /// <summary>
        /// Registers this instance as the dictionary's attached object, so later lookups of the
        /// attached object on the same dictionary return this wrapper instead of creating another.
        /// </summary>
        private PdfEmbeddedFontProgram(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        internal sealed override PdfBasicCollection Source => dictionary;

        internal sealed override PdfDictionary Dictionary => dictionary;

        /// <summary>
        /// Reads and writes the Subtype entry, checking it against expectedSubtypes.
        /// </summary>
        internal override PdfObjectType Subtype
        {
            get => this.GetSubtypeValue(false, false, PdfEmbeddedFontProgram.expectedSubtypes);
            set
            {
                this.SetSubtypeValue(value, false, false, PdfEmbeddedFontProgram.expectedSubtypes);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length1EntryInfo
            = new PdfDictionaryEntryInfo("Length1", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        public Int32? Length1
        {
            // Yields null when GetValue returns no PdfInteger for the entry.
            get => this.dictionary.GetValue<PdfInteger>(PdfEmbeddedFontProgram.Length1EntryInfo)?.Value;
            set => this.dictionary[PdfEmbeddedFontProgram.Length1EntryInfo] = PdfInteger.Create(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length2EntryInfo
            = new PdfDictionaryEntryInfo("Length2", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        public Int32? Length2
        {
            get => this.dictionary.GetValue<PdfInteger>(PdfEmbeddedFontProgram.Length2EntryInfo)?.Value;
            set => this.dictionary[PdfEmbeddedFontProgram.Length2EntryInfo] = PdfInteger.Create(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Length3EntryInfo
            = new PdfDictionaryEntryInfo("Length3", PdfValueTypes.Number, 298, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        public Int32? Length3
        {
            get => this.dictionary.GetValue<PdfInteger>(PdfEmbeddedFontProgram.Length3EntryInfo)?.Value;
            set => this.dictionary[PdfEmbeddedFontProgram.Length3EntryInfo] = PdfInteger.Create(value);
        }

        internal static PdfEmbeddedFontProgram Create()
        {
            // Starts from a new stream, so ParentStream later refers to that stream's data.
            var fontProgram = new PdfEmbeddedFontProgram(PdfStream.Create().Dictionary);
            fontProgram.Initialize();

            return fontProgram;
        }

        /// <summary>
        /// Built on first access and then cached. The root dictionary's attached object must be a
        /// PdfDocument, or the cast throws InvalidCastException. The document's next part component
        /// is requested only once for each program.
        /// </summary>
        internal PackFontUri PackUri
        {
            get
            {
                if (this.packUri == null)
                {
                    this.packUri = new Drawing.Text.PackFontUri(
                        ((PdfDocument)this.dictionary.Root.AttachedObject).GetNextEmbeddedFontFilePartComponent(),
                        new PdfEmbeddedFontFile(this));
                }

                return this.packUri;
            }
        }

        /// <summary>
        /// Opens the decoded data, not the raw filtered bytes, and returns an in-memory copy after
        /// the opened stream is disposed. Each call reads the data again.
        /// </summary>
        internal Stream ReadAll()
        {
            using (var memoryStream = this.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                return memoryStream.ToMemory(freeSource: true);
            }
        }

        /// <summary>
        /// Exposes the program to the font loader only as openable data: Uri, Extension and
        /// LastWriteTimeUtc throw NotSupportedException, and Open does the same work as ReadAll.
        /// </summary>
        private sealed class PdfEmbeddedFontFile : FontFile
        {
            private readonly PdfEmbeddedFontProgram fontProgram;

            internal PdfEmbeddedFontFile(PdfEmbeddedFontProgram fontProgram)
            {
                this.fontProgram = fontProgram;
            }

            internal override Uri Uri => throw new NotSupportedException();

            internal override String Extension => throw new NotSupportedException();

            internal override DateTime LastWriteTimeUtc => throw new NotSupportedException();

            internal override Stream Open()
            {
                using (var memoryStream = this.fontProgram.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                {
                    return memoryStream.ToMemory(freeSource: true);
                }
            }
        }

        /// <summary>
        /// The only values the Subtype getter and setter pass as allowed subtypes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedSubtypes = new PdfObjectType[]
        {
            PdfObjectType.Type1C,
            PdfObjectType.CIDFontType0C, // 9.9 Embedded Font Programs (Uppercase C)
            PdfObjectType.OpenType
        };

        #region Factory

        /// <summary>
        /// Registers a factory so that an existing dictionary can be given its
        /// PdfEmbeddedFontProgram wrapper through the attached-object mechanism.
        /// </summary>
        static PdfEmbeddedFontProgram()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfEmbeddedFontProgram>(
                    dictionary => new PdfEmbeddedFontProgram(dictionary)));
        }

        #endregion
    }
}
