/*
 * Wraps an embedded file stream: the stream dictionary carries Type EmbeddedFile, a Subtype
 * holding the media type, and an optional Params sub-dictionary for size, dates and checksum.
 * There are three Create paths. The parameterless one makes an indirect stream and sets its Type.
 * The path overload hands local files to the FileInfo overload and copies any other source itself.
 * The FileInfo overload copies the data and takes size and timestamps from the file system.
 * Content goes in through OpenWrite, which resets the filter chain, and comes back decoded through
 * OpenRead. The nested ParameterDictionary wrapper is created on the first non-null set and
 * removed when its last entry goes.
 */
namespace RalsaLin.Pdf
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.IO;
    using RalsaLin.Pdf.Filters;
    using RalsaLin.Pdf.Objects;
    internal sealed class PdfEmbeddedFile : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        internal override PdfBasicCollection Source
        {
            get { return this.dictionary; }
        }
        internal override PdfDictionary Dictionary
        {
            get { return this.dictionary; }
        }
        internal static PdfEmbeddedFile Create()
        {
            // Initialize must run after construction so the new stream dictionary gets its Type
            // entry.
            var instance = new PdfEmbeddedFile(PdfStream.CreateIndirect().Dictionary);

            instance.Initialize();

            return instance;
        }
        internal static PdfEmbeddedFile Create(string filePath, out Uri uri)
        {
            using (Stream fileStream = filePath.Open(false, false, out uri))
            {
                // For a file URI the FileInfo overload opens the path again so it can read length
                // and timestamps; the stream opened here is disposed when the using block exits.
                if (uri.IsFile) { return Create(new FileInfo(filePath)); }

                PdfEmbeddedFile embeddedFile = PdfEmbeddedFile.Create();
                // The Boolean result is ignored, so only the two out values are used; the key is
                // the extension with its dot, upper-cased, for example ".PDF" for report.pdf.
                MediaTypeProvider.TryGet(Path.GetExtension(filePath).ToUpperInvariant(), out var mediaType, out var compress);
                using (Stream embeddedFileStream = embeddedFile.OpenWrite(compress))
                {
                    StreamExtensions.CopyTo(fileStream, embeddedFileStream);
                }
                // Size records the unencoded length: DecodedLength when FlateDecode was applied,
                // otherwise the stream's Length. No creation date is set on this path.
                embeddedFile.Size = compress ? embeddedFile.Dictionary.Stream.DecodedLength : embeddedFile.Dictionary.Stream.Length;
                embeddedFile.ModificationDate = DateTimeOffset.Now;
                embeddedFile.MediaType = mediaType;
                return embeddedFile;
            }
        }
        internal static PdfEmbeddedFile Create(FileInfo fileInfo)
        {
            var embeddedFile = PdfEmbeddedFile.Create();
            MediaTypeProvider.TryGet(Path.GetExtension(fileInfo.Name).ToUpperInvariant(), out var mediaType, out bool compress);
            var length = fileInfo.Length;
            // Files of 256 bytes or fewer are stored uncompressed whatever the media type
            // suggests.
            if (length <= 256) { compress = false; }
            using (var fileStream = fileInfo.OpenRead())
            {
                using (Stream embeddedFileStream = embeddedFile.OpenWrite(compress))
                {
                    StreamExtensions.CopyTo(fileStream, embeddedFileStream);
                }
            }
            // Size is an int?, so a file longer than int.MaxValue bytes, for example 3 GB, is
            // stored without a Size entry.
            if (length <= int.MaxValue) { embeddedFile.Size = (int)length; };
            // The DateTime values from FileInfo are implicitly converted to DateTimeOffset using
            // the local offset.
            embeddedFile.CreationDate = fileInfo.CreationTime;
            embeddedFile.ModificationDate = fileInfo.LastWriteTime;
            embeddedFile.MediaType = mediaType;
            return embeddedFile;
        }
        static PdfEmbeddedFile()
        {
            // Registers the factory that wraps an existing stream dictionary in this type on
            // demand.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfEmbeddedFile(dictionary)));
        }
        private PdfEmbeddedFile(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;

            // Linking back means the dictionary's attached object is this wrapper rather than a
            // second instance.
            this.dictionary.AttachedObject = this;
        }
        internal override void Initialize()
        {
            this.Type = PdfObjectType.EmbeddedFile;
        }
        internal override PdfObjectType Type
        {
            get { return this.GetTypeValue(false, PdfObjectType.EmbeddedFile); }
            set { this.SetTypeValue(value, false, PdfObjectType.EmbeddedFile); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParamsEntryInfo = new PdfDictionaryEntryInfo(nameof(Params), PdfValueTypes.Dictionary, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        public string MediaType
        {
            get { return this.dictionary[PdfDictionary.SubtypeEntryInfo]?.ToString(); }
            // A non-null value is stored as a PdfName under Subtype; null is assigned as is.
            set { this.dictionary[PdfDictionary.SubtypeEntryInfo] = value != null ? PdfName.Create(value) : null; }
        }
        public int? Size
        {
            // Reads as null when there is no Params dictionary or it has no Size entry.
            get { return this.Params?.Size; }
            set
            {
                // A value creates Params if needed; null removes only the Size entry, and Params
                // itself goes away when that leaves it empty. CreationDate, ModificationDate and
                // CheckSum follow the same pattern.
                if (value.HasValue)
                {
                    this.GetOrCreateParams().Size = value;
                }
                else
                {
                    this.RemoveParamsEntry(ParameterDictionary.SizeEntryInfo.Key);
                }
            }
        }
        public int CompressedSize
        {
            // Returns the stream's stored Length, which Create uses for Size only when writing
            // without compression.
            get { return this.dictionary.Stream.Length; }
        }
        public DateTimeOffset? CreationDate
        {
            get { return this.Params?.CreationDate; }
            set
            {
                if (value.HasValue)
                {
                    this.GetOrCreateParams().CreationDate = value;
                }
                else
                {
                    this.RemoveParamsEntry(ParameterDictionary.CreationDateEntryInfo.Key);
                }
            }
        }
        public DateTimeOffset? ModificationDate
        {
            get { return this.Params?.ModDate; }
            set
            {
                if (value.HasValue)
                {
                    this.GetOrCreateParams().ModDate = value;
                }
                else
                {
                    this.RemoveParamsEntry(ParameterDictionary.ModDateEntryInfo.Key);
                }
            }
        }

        public byte[] CheckSum
        {
            get { return this.Params?.CheckSum; }
            set
            {
                if (value != null)
                {
                    this.GetOrCreateParams().CheckSum = value;
                }
                else
                {
                    this.RemoveParamsEntry(ParameterDictionary.CheckSumEntryInfo.Key);
                }
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParameterDictionary Params
        {
            // The Params entry is cast to a dictionary and wrapped in its attached
            // ParameterDictionary, which is created on first access.
            get { return ((PdfDictionary)dictionary[ParamsEntryInfo])?.GetOrCreateAttachedObject<ParameterDictionary>(); }
            // Stores the wrapper's underlying dictionary; null is assigned to the entry as is.
            set { this.dictionary[ParamsEntryInfo] = value != null ? value.Dictionary : null; }
        }
        private ParameterDictionary GetOrCreateParams()
        {
            PdfEmbeddedFile.ParameterDictionary paramsDictionary = this.Params;
            if (paramsDictionary == null)
            {
                // The new dictionary is stored in this file before it is returned, so writes
                // through it land in this file's Params.
                this.Params = paramsDictionary = ParameterDictionary.Create();
            }
            return paramsDictionary;
        }
        private void RemoveParamsEntry(PdfName key)
        {
            var parameters = this.Params;
            switch (parameters)
            {
                case null: return;
            }
            // If Params holds only Size and Size is set to null, the removal empties it and the
            // Params entry is dropped as well.
            if (parameters.dictionary.Remove(key) && parameters.dictionary.Count == 0)
            {
                this.dictionary.Remove(PdfEmbeddedFile.ParamsEntryInfo.Key);
            }
        }
        public Stream OpenRead()
        {
            // Readers always get decoded bytes, whatever filter was used on write.
            return this.dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded);
        }

        public Stream OpenWrite(bool compress = true)
        {
            var stream = this.dictionary.Stream;

            // The existing filters are cleared so an earlier chain does not apply to the new
            // content; FlateDecode is added only when compress is true, which is the default.
            stream.Filters.Clear();
            if (compress) { stream.Filters.AddFilter(PdfFilterType.FlateDecode); }
            return stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded);
        }
        /// <summary>
        /// Wraps the Params sub-dictionary with typed access to its four entries; it is created
        /// only through Create or the registered factory.
        /// </summary>
        private sealed class ParameterDictionary : PdfObject
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal readonly PdfDictionary dictionary;
            internal override PdfBasicCollection Source
            {
                get { return this.dictionary; }
            }
            internal override PdfDictionary Dictionary
            {
                get { return this.dictionary; }
            }
            internal static ParameterDictionary Create()
            {
                return new ParameterDictionary(PdfDictionary.Create());
            }
            /// <summary>
            /// Size is a number entry; the two dates and the checksum are string entries.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo SizeEntryInfo = new PdfDictionaryEntryInfo("Size", PdfValueTypes.Number, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo CreationDateEntryInfo = new PdfDictionaryEntryInfo("CreationDate", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo ModDateEntryInfo = new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo CheckSumEntryInfo = new PdfDictionaryEntryInfo("CheckSum", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

            static ParameterDictionary()
            {
                PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new ParameterDictionary(dictionary)));
            }
            private ParameterDictionary(PdfDictionary dictionary)
            {
                this.dictionary = dictionary;

                this.dictionary.AttachedObject = this;
            }
            public int? Size
            {
                get { return ((PdfInteger)this.dictionary[SizeEntryInfo])?.Value; }
                set { this.dictionary[SizeEntryInfo] = PdfInteger.Create(value); }
            }
            public DateTimeOffset? CreationDate
            {
                // The stored string is converted with ToDate; ModDate reads the same way.
                get { return ((PdfString)this.dictionary[CreationDateEntryInfo]).ToDate(); }
                set { this.dictionary[CreationDateEntryInfo] = value.ToPdfString(); }
            }
            public DateTimeOffset? ModDate
            {
                get { return ((PdfString)this.dictionary[ModDateEntryInfo]).ToDate(); }
                set { this.dictionary[ModDateEntryInfo] = value.ToPdfString(); }
            }
            public byte[] CheckSum
            {
                get { return ((PdfString)this.dictionary[CheckSumEntryInfo])?.Value.ToArray(); }
                // The checksum bytes are written as a hexadecimal PDF string; null is assigned to
                // the entry as is.
                set { this.dictionary[CheckSumEntryInfo] = value != null ? PdfString.Create(PdfStringForm.Hexadecimal, value) : null; }
            }
        }
    }
}
