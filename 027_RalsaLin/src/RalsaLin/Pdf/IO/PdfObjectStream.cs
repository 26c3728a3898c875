using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Collections;
using RalsaLin.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.IO
{
    /// <summary>
    /// Represents an object stream indirect object.
    /// </summary>
    /// <remarks>
    /// PDF 1.5 Object streams.
    /// </remarks>
    internal sealed class PdfObjectStream : PdfFileObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfObjectStreamData data;

        /// <summary>
        /// Wraps an existing stream dictionary and marks its indirect parent so its object id is
        /// not reused while objects may still be stored in it.
        /// </summary>
        internal PdfObjectStream(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
            // Assumes the dictionary already belongs to a stream that has an indirect parent; a
            // detached dictionary would fail here.
            this.dictionary.ParentStream.IndirectParent.CanReuseId = false;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfObjectStream"/> class whose stream is created in the specified trailer file object collection.
        /// </summary>
        /// <param name="trailerFileObjects">
        /// The trailer file object collection in which the stream of the object stream is created.
        /// </param>
        internal PdfObjectStream(PdfFileObjectCollection trailerFileObjects)
            : this(CreateDictionary(trailerFileObjects))
        {
        }

        /// <summary>
        /// The stream is registered with the trailer file objects before the object stream wraps
        /// it, so the constructor can reach its indirect parent.
        /// </summary>
        private static PdfDictionary CreateDictionary(PdfFileObjectCollection trailerFileObjects)
        {
            var dictionary = PdfStream.Create().Dictionary;
            trailerFileObjects.Create(dictionary.ParentStream);
            return dictionary;
        }

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        internal override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.ObjStm);
            set => this.SetTypeValue(value, true, PdfObjectType.ObjStm);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NEntryInfo = new PdfDictionaryEntryInfo("N", PdfValueTypes.Number, 54, PdfVersion.PDF_1_0, PdfValueOptions.Required, default);

        /// <summary>
        /// Gets or sets the number of compressed objects in the stream, or throws an exception if attempting to set a value less than zero.
        /// </summary>
        /// <value>
        /// A <see cref="int"/> that represents the number of compressed objects in the stream.
        /// </value>
        /// <remarks>
        /// Required; shall be an integer greater than 0.
        /// </remarks>
        public int N
        {
            get => this.dictionary.GetValue<PdfInteger>(NEntryInfo).Value;
            internal set
            {
                // Zero is accepted here, so an empty object stream can be written even though the
                // entry remark asks for more than zero.
                if (value < 0)
                {
                    throw new System.ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                }

                this.dictionary[NEntryInfo] = PdfInteger.Create(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FirstEntryInfo = new PdfDictionaryEntryInfo("First", PdfValueTypes.Number, 54, PdfVersion.PDF_1_0, PdfValueOptions.Required, default);

        /// <summary>
        /// Gets or sets the byte offset in the decoded stream of the first compressed object, or throws an exception if attempting to set a value less than zero.
        /// </summary>
        /// <value>
        /// A <see cref="long"/> that represents the byte offset in the decoded stream of the first compressed object.
        /// </value>
        /// <remarks>
        /// Required.
        /// </remarks>
        public long First
        {
            get => this.dictionary.GetValue<PdfInteger>(FirstEntryInfo).LongValue;
            internal set
            {
                if (value < 0)
                {
                    throw new System.ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                }

                this.dictionary[FirstEntryInfo] = PdfInteger.Create(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ExtendsEntryInfo = new PdfDictionaryEntryInfo("Extends", PdfValueTypes.Stream, 54, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default);

        /// <summary>
        /// Sets the stream of an object stream whose objects are considered to be an extension of the objects in the current stream.
        /// </summary>
        /// <value>
        /// The <see cref="PdfStream"/> that represents the extendee stream.
        /// </value>
        public PdfStream Extends
        {
            set => this.dictionary[ExtendsEntryInfo] = value;
        }

        /// <summary>
        /// Follows the Extends chain to its end and returns the object number of the last stream,
        /// so every stream in one chain reports the same id. A cycle in Extends ends the walk at the
        /// first repeated stream.
        /// </summary>
        public int CollectionId
        {
            get
            {
                var collection = this.dictionary;
                var visited = new HashSet<PdfDictionary>();
                while (visited.Add(collection) && collection[ExtendsEntryInfo] is PdfStream stm)
                {
                    collection = stm.Dictionary;
                }

                return collection.ParentStream.IndirectParent.FileObjectId.ObjectNumber;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool ShouldRead => this.data == null;

        internal void Read(PdfReaderSettings settings)
        {
            // N and First come from the dictionary and must be read before the decoded data,
            // because they fix how many header pairs are parsed.
            this.data = new PdfObjectStreamData(this.N, this.First);
            MemoryStream memoryStream;
            using (var stream = this.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                // The decoded data is copied to memory before the source stream is disposed,
                // because the data reader keeps reading from it later for each object.
                memoryStream = stream.ToMemory(true);
            }
            this.data.Read(memoryStream, settings);
            // After reading, the stream is made deeply read-only so its content cannot drift from
            // the parsed offsets.
            this.Seal();
        }

        internal void Write(IList<PdfIndirectObject> objects, IList<PdfFileObjectEntry> fileObjectEntries, PdfWriterSettings settings, PdfReaderSettings readerSettings)
        {
            var objectStreamNumber = this.dictionary.ParentStream.IndirectParent.FileObjectId.ObjectNumber;

            // Objects are serialized into a temporary stream first because the header of number
            // and offset pairs has to come before them, and it is only known after every object is
            // written.
            this.Type = PdfObjectType.ObjStm;
            this.data = new PdfObjectStreamData(objects.Count);
            using (var objectStream = new MemoryStream())
            using (var writer = new PdfObjectStreamWriter(objectStream, settings))
            {
                for (var i = 0; i < objects.Count; ++i)
                {
                    var obj = objects[i];
                    this.data.WriteObject(i, obj, writer);
                    // Each object gets a cross-reference entry that points into this stream by its
                    // index, so the list order here decides the indexes.
                    fileObjectEntries.Add(obj.RootFileObjects.SetStreamEntry(obj, objectStreamNumber, i));
                }

                var stream = this.dictionary.ParentStream;
                stream.Filters.AddFilter(PdfFilterType.FlateDecode);
                objectStream.Position = 0;
                var tmp = this.data.Write(objectStream, settings, readerSettings);

                using (var dictionaryStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    StreamExtensions.CopyTo(tmp, dictionaryStream);
                }

                // The decoded length is cleared because it no longer matches the newly written
                // data.
                stream.DecodedLength = null;
            }

            // N and First are copied back only after the data is built, since First depends on the
            // header length.
            this.N = this.data.N;
            this.First = this.data.First;

            this.Seal();
        }

        internal void ReadIndirectObject(PdfIndirectObject obj)
        {
            this.data.ReadObject(obj);
        }

        internal override void Seal()
        {
            this.dictionary.ParentStream.IndirectParent.SetDeepReadOnly();
        }

        public override string ToString()
        {
            return Messages.Format("<< Type={0} N={1} First={2} >>", this.Type, this.N, this.First);
        }

        private sealed class PdfObjectStreamData
        {
            private readonly ObjectStreamEntry[] entries;
            private PdfObjectStreamReader reader;

            public int N => this.entries.Length;

            public long First { get; private set; }

            public PdfObjectStreamData(int n, long first)
                : this(n)
            {
                this.First = first;
            }

            public PdfObjectStreamData(int n)
            {
                this.entries = new ObjectStreamEntry[n];
            }

            public void Read(Stream stream, PdfReaderSettings settings)
            {
                this.reader = new PdfObjectStreamReader(stream, settings);
                for (var i = 0; i < this.entries.Length; ++i)
                {
                    this.entries[i] = this.ReadEntry();
                }
            }

            /// <summary>
            /// Builds the final decoded data: the header pairs, then the object bodies, and returns
            /// it rewound to position zero. It needs at least one entry, because entries[0] is read
            /// without a check.
            /// </summary>
            public Stream Write(Stream objectStream, PdfWriterSettings settings, PdfReaderSettings readerSettings)
            {
                var tmp = new MemoryStream();
                var writer = new PdfObjectStreamWriter(tmp, settings);

                var firstEntry = this.entries[0];
                // Every recorded offset is rebased so that the first is zero, and firstEntry keeps
                // the old value and adds it to First. For example, a header of 12 bytes and a first
                // offset of 3 give First equal to 15, and the stored offsets drop by 3.
                if (firstEntry.Position != 0)
                {
                    for (var j = 0; j < this.entries.Length; ++j)
                    {
                        this.entries[j] = new ObjectStreamEntry(this.entries[j].ObjectNumber, this.entries[j].Position - firstEntry.Position);
                    }
                }

                for (var i = 0; i < this.entries.Length; ++i)
                {
                    WriteEntry(this.entries[i], writer);
                }

                writer.WriteEndOfLineIfNeeded();
                // First is the header length plus the original first offset, so First plus each
                // stored position gives that object's byte in the decoded data.
                this.First = writer.Position + firstEntry.Position;
                StreamExtensions.CopyTo(objectStream, tmp);
                // The reader is attached to the same buffer so objects can be read back after
                // writing without decoding the stream again.
                this.reader = new PdfObjectStreamReader(tmp, readerSettings);
                tmp.Position = 0;
                return tmp;
            }

            private ObjectStreamEntry ReadEntry()
            {
                this.reader.SkipWhiteSpacesAndComments();
                // Terminator sets list the characters that may end each number, so a bad character
                // raises the given parse error.
                var objectNumber = this.reader.ReadInt32("\0\t\n\f\r %", "Invalid character was detected while reading an object identifier number (either object number or generation number).", 54);

                this.reader.SkipWhiteSpacesAndComments();
                var position = this.reader.ReadInt64("\0\t\n\f\r %(<[/", "Invalid character was detected while reading a number.", 54);

                return new ObjectStreamEntry(objectNumber, position);
            }

            private static void WriteEntry(ObjectStreamEntry entry, PdfWriter writer)
            {
                writer.WriteInt32(entry.ObjectNumber);
                writer.WriteInt64(entry.Position);
            }

            public void ReadObject(PdfIndirectObject obj)
            {
                // Uses the object's index inside this stream, which must be less than N, or the
                // array access throws.
                var entry = this.entries[obj.FileObjectId.ObjectStreamObjectIndex];
                this.reader.ReadIndirectObject(this.First + entry.Position, obj);
            }

            public void WriteObject(int index, PdfIndirectObject obj, PdfObjectStreamWriter writer)
            {
                this.entries[index] = new ObjectStreamEntry(obj.Id.ObjectNumber, writer.WriteIndirectObject(obj));
            }

            private readonly struct ObjectStreamEntry
            {
                public int ObjectNumber { get; }

                public long Position { get; }

                public ObjectStreamEntry(int objectNumber, long position)
                {
                    this.ObjectNumber = objectNumber;
                    this.Position = position;
                }

                public override string ToString()
                {
                    return Messages.Format("ObjectNumber = {0}, Position = {1}", this.ObjectNumber, this.Position);
                }
            }
        }
    }
}
