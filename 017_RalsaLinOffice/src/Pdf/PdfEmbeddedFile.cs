/*
 * Wraps the stream dictionary of an embedded file. Content goes in through OpenWrite and comes out
 * through OpenRead, with optional Flate compression. File metadata (size, dates and checksum)
 * lives in a nested Params dictionary, handled by the private ParameterDictionary. The factories
 * create an indirect stream, set its Type, copy the content in from a local file or from a path
 * opened by StreamHelper, and then fill Size, the dates and MediaType. Params is created on the
 * first non-null metadata write and removed once its last entry is gone.
 */
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Pdf
{
    [DebuggerDisplay(PdfDebuggerDisplay.ToString)]
    internal sealed class PdfEmbeddedFile : PdfObject
    {
        /// <summary>
        /// Parameters dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParamsEntryInfo;

        /// <summary>
        /// Embedded file stream dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        #region providers

        internal override PdfBasicCollection Source => dictionary;

        internal override PdfDictionary Dictionary => dictionary;
        #endregion

        #region object factory

        /// <summary>
        /// Allocates a new indirect stream and wraps its dictionary. Initialize then writes the
        /// EmbeddedFile type, which the other two factories rely on.
        /// </summary>
        internal static PdfEmbeddedFile Create()
        {
            var result = new PdfEmbeddedFile(PdfStream.CreateIndirect().Dictionary);
            result.Initialize();
            return result;
        }

        /// <summary>
        /// StreamHelper opens the path and reports the resolved Uri. When the Uri is a file, the
        /// FileInfo overload handles it and opens the file again by path. Any other source is
        /// copied from the stream already open here. The using block disposes the source on both
        /// paths.
        /// </summary>
        internal static PdfEmbeddedFile Create(string filePath, out Uri uri)
        {
            using (var source = StreamHelper.Open(filePath, false, false, out uri))
            {
                if (uri.IsFile)
                {
                    return Create(new FileInfo(filePath));
                }

                var result = Create();
                // The lookup key is the upper-cased extension, so "report.pdf" looks up ".PDF".
                // The TryGet result is ignored, so on a miss mediaType and compress keep whatever
                // TryGet assigned.
                MediaTypeProvider.TryGet(Path.GetExtension(filePath).ToUpperInvariant(), out var mediaType, out var compress);
                using (var destination = result.OpenWrite(compress))
                {
                    StreamExtensions.CopyTo(source, destination);
                }
                // When compressing, Size is the decoded length of the stored stream; otherwise it
                // is the raw length. A source that is not a file gets no CreationDate, and its
                // ModificationDate is the current time.
                result.Size = compress ? result.Dictionary.Stream.DecodedLength : (int?)result.Dictionary.Stream.Length;

                result.ModificationDate = DateTimeOffset.Now;
                result.MediaType = mediaType;
                return result;
            }
        }

        internal static PdfEmbeddedFile Create(FileInfo fileInfo)
        {
            var result = Create();
            MediaTypeProvider.TryGet(Path.GetExtension(fileInfo.Name).ToUpperInvariant(), out var mediaType, out var compress);
            var length = fileInfo.Length;
            // Files of 256 bytes or fewer are stored uncompressed whatever the media type
            // suggests; for example, a 100-byte file skips the Flate filter.
            if (length <= 256)
            {
                compress = false;
            }

            // The write stream is closed inside the read block, so the content is fully written
            // before any metadata is set.
            using (var source = fileInfo.OpenRead())
            {
                using (var destination = result.OpenWrite(compress))
                {
                    StreamExtensions.CopyTo(source, destination);
                }
            }
            // Size is an int?, so a file longer than int.MaxValue (2,147,483,647 bytes) simply
            // gets no Size entry.
            if (length <= int.MaxValue)
            {
                result.Size = (int)length;
            }

            // CreationTime and LastWriteTime are local DateTime values; the implicit conversion to
            // DateTimeOffset attaches the local UTC offset.
            result.CreationDate = fileInfo.CreationTime;
            result.ModificationDate = fileInfo.LastWriteTime;
            result.MediaType = mediaType;
            return result;
        }
        #endregion

        /// <summary>
        /// Initializer.
        /// </summary>
        static PdfEmbeddedFile()
        {
            // The Params descriptor is assigned here, before the factory is registered.
            ParamsEntryInfo = new PdfDictionaryEntryInfo("Params", PdfValueTypes.Dictionary, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfEmbeddedFile(dictionary)));
        }

        /// <summary>
        /// Object constructor.
        /// </summary>
        private PdfEmbeddedFile(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // The back-link lets GetOrCreateAttachedObject-style lookups on the dictionary return
            // this wrapper.
            this.dictionary.AttachedObject = this;
        }

        #region internal methods

        /// <summary>
        /// Initializes properties to their default value.
        /// </summary>
        internal override void Initialize()
        {
            Type = PdfObjectType.EmbeddedFile;
        }

        #endregion
        #region public properties

        /// <summary>
        /// Object type.
        /// </summary>
        internal override PdfObjectType Type
        {
            get { return this.GetTypeValue(false, PdfObjectType.EmbeddedFile); }
            set { this.SetTypeValue(value, false, PdfObjectType.EmbeddedFile); }
        }

        /// <summary>
        /// Media type of the embedded file.
        /// </summary>
        public string MediaType
        {
            get => dictionary[PdfDictionary.SubtypeEntryInfo]?.ToString();
            // The media type is stored as a PDF name under the Subtype key, and a null value
            // assigns null to that entry.
            set => dictionary[PdfDictionary.SubtypeEntryInfo] = value != null ? PdfName.Create(value) : null;
        }

        /// <summary>
        /// Decoded stream length in bytes.
        /// </summary>
        public int? Size
        {
            // Reads as null when there is no Params dictionary or it has no Size entry.
            get => Params?.Size;
            set
            {
                // Size, CreationDate, ModificationDate and CheckSum share one pattern. A value
                // creates Params if needed and stores the entry. Null removes only that key, and
                // Params itself is removed once it is empty.
                if (value.HasValue)
                {
                    GetOrCreateParams().Size = value;
                }
                else
                {
                    RemoveParamsEntry(ParameterDictionary.SizeEntryInfo.Key);
                }
            }
        }

        /// <summary>
        /// Encoded steam length in bytes.
        /// </summary>
        public int CompressedSize => dictionary.Stream.Length;

        /// <summary>
        /// Date/Time at which the file was created.
        /// </summary>
        public DateTimeOffset? CreationDate
        {
            get => Params?.CreationDate;
            set
            {
                if (value.HasValue)
                {
                    GetOrCreateParams().CreationDate = value;
                }
                else
                {
                    RemoveParamsEntry(ParameterDictionary.CreationDateEntryInfo.Key);
                }
            }
        }

        /// <summary>
        /// Date/Time at which the file was most recently modified.
        /// </summary>
        public DateTimeOffset? ModificationDate
        {
            get => Params?.ModDate;
            set
            {
                if (value.HasValue)
                {
                    GetOrCreateParams().ModDate = value;
                }
                else
                {
                    RemoveParamsEntry(ParameterDictionary.ModDateEntryInfo.Key);
                }
            }
        }

        /// <summary>
        /// File checksum in byte array, used to verify that the embedded file has not been corrupted.
        /// </summary>
        public byte[] CheckSum
        {
            get => Params?.CheckSum;
            set
            {
                if (value != null)
                {
                    GetOrCreateParams().CheckSum = value;
                }
                else
                {
                    RemoveParamsEntry(ParameterDictionary.CheckSumEntryInfo.Key);
                }
            }
        }
        #endregion
        #region public methods

        /// <summary>
        /// Returns a readable <see cref="Stream"/> of the stream.
        /// </summary>
        /// <returns>
        /// A <see cref="Stream"/> to read the content of the stream.
        /// </returns>
        public Stream OpenRead()
        {
            return dictionary.Stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded);
        }

        /// <summary>
        /// Returns a writable <see cref="Stream"/> of the stream.
        /// </summary>
        /// <returns>
        /// A <see cref="Stream"/> to write the content of the stream.
        /// </returns>
        public Stream OpenWrite(bool compress = true)
        {
            var stream = dictionary.Stream;
            // The filters are reset on every call, so each OpenWrite decides compression anew.
            // Writing in the Decoded state means the caller supplies plain bytes.
            stream.Filters.Clear();
            if (compress)
            {
                stream.Filters.AddFilter(PdfFilterType.FlateDecode);
            }
            return stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded);
        }
        #endregion

        #region private properties

        /// <summary>
        /// Gets or sets the parameter dictionary associated to the file stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParameterDictionary Params
        {
            // A present Params entry is wrapped in its attached ParameterDictionary; an absent
            // entry yields null. Assigning null stores null under the Params key.
            get => ((PdfDictionary)dictionary[ParamsEntryInfo])?.GetOrCreateAttachedObject<ParameterDictionary>();
            set => dictionary[ParamsEntryInfo] = value != null ? value.Dictionary : null;
        }
        #endregion
        #region private methods

        /// <summary>
        /// Gets or creates parameter dictionary.
        /// </summary>
        private ParameterDictionary GetOrCreateParams()
        {
            // The new dictionary is assigned back through the setter, so the next read of Params
            // finds the same object.
            return Params ?? (Params = ParameterDictionary.Create());
        }


        /// <summary>
        /// Removes the specified entry from the parameter dictionary.
        /// </summary>
        private void RemoveParamsEntry(PdfName key)
        {
            var param = Params;
            if (param == null)
            {
                return;
            }
            // Params is dropped only when a key was actually removed and nothing is left. For
            // example, clearing Size when Size is the only entry removes Params entirely, while
            // clearing an absent key changes nothing.
            if (param.dictionary.Remove(key) && param.dictionary.Count == 0)
            {
                dictionary.Remove(ParamsEntryInfo.Key);
            }
        }

        #endregion
        /// <summary>
        /// Typed view over the Params dictionary. Its descriptors and raw dictionary are internal,
        /// so the outer class can use the keys and call Remove directly.
        /// </summary>
        private sealed class ParameterDictionary : PdfObject
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo SizeEntryInfo;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo CreationDateEntryInfo;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo ModDateEntryInfo;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly PdfDictionaryEntryInfo CheckSumEntryInfo;

            /// <summary>
            /// Parameters dictionary
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal readonly PdfDictionary dictionary;

            #region providers

            internal override PdfBasicCollection Source => dictionary;

            internal override PdfDictionary Dictionary => dictionary;
            #endregion

            #region object factory

            /// <summary>
            /// The new dictionary is not yet linked to any stream; GetOrCreateParams stores it
            /// under the Params key.
            /// </summary>
            internal static ParameterDictionary Create()
            {
                return new ParameterDictionary(PdfDictionary.Create());
            }
            #endregion

            static ParameterDictionary()
            {
                // Size is declared as a Number, and the two dates and the checksum as String
                // entries. All four are optional.
                SizeEntryInfo = new PdfDictionaryEntryInfo("Size", PdfValueTypes.Number, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
                CreationDateEntryInfo = new PdfDictionaryEntryInfo("CreationDate", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
                ModDateEntryInfo = new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
                CheckSumEntryInfo = new PdfDictionaryEntryInfo("CheckSum", PdfValueTypes.String, 112, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
                PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new ParameterDictionary(dictionary)));
            }

            /// <summary>
            /// Object constructor.
            /// </summary>
            private ParameterDictionary(PdfDictionary dictionary)
            {
                this.dictionary = dictionary;
                this.dictionary.AttachedObject = this;
            }

            /// <summary>
            /// Decoded stream length in bytes.
            /// </summary>
            public int? Size
            {
                // PdfInteger.Create receives the nullable value directly; the getter returns null
                // when the entry is absent.
                get => ((PdfInteger)dictionary[SizeEntryInfo])?.Value;
                set => dictionary[SizeEntryInfo] = PdfInteger.Create(value);
            }


            /// <summary>
            /// Date/Time at which the file was created.
            /// </summary>
            public DateTimeOffset? CreationDate
            {
                get => ((PdfString)dictionary[CreationDateEntryInfo]).ToDate();
                set => dictionary[CreationDateEntryInfo] = value.ToPdfString();
            }

            /// <summary>
            /// Date/Time at which the file was most recently modified.
            /// </summary>
            public DateTimeOffset? ModDate
            {
                get => ((PdfString)dictionary[ModDateEntryInfo]).ToDate();
                set => dictionary[ModDateEntryInfo] = value.ToPdfString();
            }

            /// <summary>
            /// File checksum in byte array, used to verify that the embedded file has not been corrupted.
            /// </summary>
            public byte[] CheckSum
            {
                get => ((PdfString)dictionary[CheckSumEntryInfo])?.Value.ToArray();
                // The checksum is written as a hexadecimal PDF string, and a null array assigns
                // null to the entry.
                set => dictionary[CheckSumEntryInfo] = value != null ? PdfString.Create(PdfStringForm.Hexadecimal, value) : null;
            }
        }
    }
}
