/*
 * Wraps a PDF object stream of type ObjStm. Its decoded data begins with N pairs of object number
 * and offset, and the objects follow from byte First on. Read decodes the data into memory and
 * parses the pairs, and ReadIndirectObject later loads single objects from it. Write serializes
 * the given objects and adds a stream entry per object to the cross-reference list. It then writes
 * the pair table ahead of the objects, adds FlateDecode, stores N and First, and seals.
 * PdfObjectStreamData holds the pair table and a reader over the decoded bytes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using RalsaLin.Office.Collections;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.IO
{
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    internal sealed class PdfObjectStream : PdfFileObject
    {
        #region Private Fields

        /// <summary>
        /// The stream dictionary backing this object. ParentStream holds the data and
        /// IndirectParent holds the stream's file identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        /// <summary>
        /// Null until Read or Write runs, which is the state ShouldRead reports.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]

        private PdfObjectStreamData data;

        #endregion

        #region Private Static Fields

        /// <summary>
        /// Describes the required numeric N entry, the count of objects stored in the stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NEntryInfo =
            new(
                nameof(N),
                PdfValueTypes.Number,
                54,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Required
            );

        /// <summary>
        /// Describes the required numeric First entry, the decoded-data offset where the first
        /// object starts.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FirstEntryInfo =
            new(
                nameof(First),
                PdfValueTypes.Number,
                54,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Required
            );

        /// <summary>
        /// Describes the optional Extends entry, a reference to another stream, which CollectionId
        /// follows.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ExtendsEntryInfo =
            new(
                nameof(Extends),
                PdfValueTypes.Stream,
                54,
                PdfVersion.PDF_1_0,
                PdfValueOptions.Optional
            );

        #endregion

        #region Internal Constructors

        internal PdfObjectStream(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
            // The stream's indirect object is marked so its id is not reused.
            this.dictionary.ParentStream.IndirectParent.CanReuseId = false;
        }

        internal PdfObjectStream(PdfFileObjectCollection trailerFileObjects) : this(CreateDictionary(trailerFileObjects))
        {
        }

        #endregion

        #region Private Static Methods

        /// <summary>
        /// The new stream is registered with the trailer's file objects here. The constructor reads
        /// ParentStream.IndirectParent, so the stream needs an indirect object before it runs.
        /// </summary>
        private static PdfDictionary CreateDictionary(PdfFileObjectCollection trailerFileObjects)
        {
            var dictionary = PdfStream.Create().Dictionary;
            trailerFileObjects.Create(dictionary.ParentStream);
            return dictionary;
        }

        #endregion

        #region Internal Override Properties

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        #endregion

        #region Internal Override Properties

        internal override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.ObjStm);
            set => this.SetTypeValue(value, true, PdfObjectType.ObjStm);
        }

        #endregion

        #region Public Properties

        public int N
        {
            get => this.dictionary.GetValue<PdfInteger>(NEntryInfo).Value;
            internal set
            {
                // Negative counts are rejected before the dictionary is touched.
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                this.dictionary[NEntryInfo] = PdfInteger.Create(value);
            }
        }

        public long First
        {
            // First is read as a long, so offsets beyond the Int32 range are kept.
            get => this.dictionary.GetValue<PdfInteger>(FirstEntryInfo).LongValue;
            internal set
            {
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                this.dictionary[FirstEntryInfo] = PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// This property is write-only; CollectionId reads the entry directly from the dictionary.
        /// </summary>
        public PdfStream Extends
        {
            set => this.dictionary[ExtendsEntryInfo] = value;
        }

        /// <summary>
        /// Follows the Extends chain to its end and returns the object number of the last stream,
        /// so every stream in one chain reports the same collection id. A cycle in Extends ends
        /// the walk at the first repeated stream.
        /// </summary>
        public int CollectionId
        {
            get
            {
                var dictionary = this.dictionary;
                var visited = new HashSet<PdfDictionary> { dictionary };
                var nextDictionary = ((PdfStream)dictionary[ExtendsEntryInfo])?.Dictionary;
                while (nextDictionary != null && visited.Add(nextDictionary))
                {
                    dictionary = nextDictionary;
                    nextDictionary = ((PdfStream)dictionary[ExtendsEntryInfo])?.Dictionary;
                }
                // When there is no Extends entry, this is the stream's own object number.
                return dictionary.ParentStream.IndirectParent.FileObjectId.ObjectNumber;
            }
        }

        #endregion

        #region Internal Properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool ShouldRead => this.data == null;

        #endregion

        #region Internal Methods

        internal void Read(PdfReaderSettings settings)
        {
            // The table is sized from the dictionary's N and First entries.
            this.data = new PdfObjectStreamData(this.N, this.First);
            MemoryStream objectStream;
            // The decoded data is copied into memory and the source stream closed before parsing.
            // The table's reader keeps using this copy for later ReadIndirectObject calls.
            using (var stream = this.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded)) objectStream = stream.ToMemory(true);
            this.data.Read(objectStream, settings);
            Seal();
        }

        internal void Write(IList<PdfIndirectObject> objects, IList<PdfFileObjectEntry> fileObjectEntries, PdfWriterSettings settings, PdfReaderSettings readerSettings)
        {
            // The stream's object number must already be assigned. Every entry added below names
            // it as the containing stream.
            var objectStreamObjectNumber = this.dictionary.ParentStream.IndirectParent.FileObjectId.ObjectNumber;

            this.Type = PdfObjectType.ObjStm;

            this.data = new PdfObjectStreamData(objects.Count);
            using (var objectStream = new MemoryStream())
            using (var writer = new PdfObjectStreamWriter(objectStream, settings))
            {
                // Each object is serialized in order, and its loop index becomes its row in the
                // table and its index in the stream entry added to fileObjectEntries.
                for (var i = 0; i < objects.Count; i++)
                {
                    var obj = objects[i];
                    this.data.WriteObject(i, obj, writer);
                    fileObjectEntries.Add(obj.RootFileObjects.SetStreamEntry(obj, objectStreamObjectNumber, i));
                }
                var stream = this.dictionary.ParentStream;
                // The data is written in decoded state. The FlateDecode filter added here applies
                // when the stream is stored.
                stream.Filters.AddFilter(PdfFilterType.FlateDecode);
                // Rewound so that data.Write copies the serialized objects from their start.
                objectStream.Position = 0;
                var outputStream = this.data.Write(objectStream, settings, readerSettings);
                using (var destStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded)) StreamExtensions.CopyTo(outputStream, destStream);

                stream.DecodedLength = null;
            }

            // N and First are stored only after data.Write has computed First.
            this.N = this.data.N;
            this.First = this.data.First;
            Seal();
        }

        internal void ReadIndirectObject(PdfIndirectObject obj)
        {
            // Needs Read or Write to have run first, because data and its reader are created
            // there.
            this.data.ReadObject(obj);
        }

        internal override void Seal()
        {
            // Makes the stream's whole indirect object read-only, dictionary and data alike.
            this.dictionary.ParentStream.IndirectParent.SetDeepReadOnly();
        }

        #endregion

        #region Public Methods

        public override string ToString()
        {
            return Messages.Format("<< Type={0} N={1} First={2} >>", this.Type, this.N, this.First);
        }

        #endregion

        #region Private Classes

        /// <summary>
        /// Holds the object number and offset pairs and, after Read or Write, a reader over the
        /// decoded bytes.
        /// </summary>
        private sealed class PdfObjectStreamData
        {
            #region Private Fields

            private readonly ObjectStreamEntry[] entries;

            private PdfObjectStreamReader reader;

            #endregion

            #region Public Properties

            /// <summary>
            /// N is the table length, fixed when the data is constructed.
            /// </summary>
            public int N => this.entries.Length;

            public long First { get; private set; }

            #endregion

            #region Public Constructors

            public PdfObjectStreamData(int n, long first) : this(n)
            {
                this.First = first;
            }

            public PdfObjectStreamData(int n)
            {
                this.entries = new ObjectStreamEntry[n];
            }

            #endregion

            #region Public Methods

            public void Read(Stream stream, PdfReaderSettings settings)
            {
                // The reader is kept on the stream, and ReadObject uses it for later lookups.
                this.reader = new PdfObjectStreamReader(stream, settings);
                for (var i = 0; i < this.entries.Length; i++)
                {
                    this.entries[i] = this.ReadEntry();
                }
            }

            public Stream Write(Stream objectStream, PdfWriterSettings settings, PdfReaderSettings readerSettings)
            {
                var outputStream = new MemoryStream();
                // The pairs are written to outputStream first, and the serialized objects are
                // appended after them.
                var writer = new PdfObjectStreamWriter(outputStream, settings);
                var firstEntry = this.entries[0];
                // Offsets are counted from First, which is where the first object begins, so every
                // entry is shifted so that the first is zero. For example, if the writer's position
                // for it was 5, the stored offset becomes 0 and First grows by 5.
                if (firstEntry.Position != 0) for (var j = 0; j < this.entries.Length; j++) this.entries[j] = new ObjectStreamEntry(this.entries[j].ObjectNumber, this.entries[j].Position - firstEntry.Position);
                for (var i = 0; i < this.entries.Length; i++)
                {
                    WriteEntry(this.entries[i], writer);
                }
                writer.WriteEndOfLineIfNeeded();
                // For a 40-byte pair table and a first position of 5, First becomes 45. An object
                // that sat at position p is copied to 40 + p, and its stored offset p − 5 plus 45
                // gives the same 40 + p.
                this.First = writer.Position + firstEntry.Position;
                StreamExtensions.CopyTo(objectStream, outputStream);
                // A reader over the new output lets ReadObject load objects back from the data
                // just written.
                this.reader = new PdfObjectStreamReader(outputStream, readerSettings);
                // Rewound so the caller copies the output from its start.
                outputStream.Position = 0;
                return outputStream;
            }

            public void ReadObject(PdfIndirectObject obj)
            {
                // ObjectStreamObjectIndex selects the table row, and the object is read at First
                // plus that row's offset. For example, First 45 and offset 12 read from byte 57.
                var entry = this.entries[obj.FileObjectId.ObjectStreamObjectIndex];
                this.reader.ReadIndirectObject(this.First + entry.Position, obj);
            }

            public void WriteObject(int index, PdfIndirectObject obj, PdfObjectStreamWriter writer)
            {
                // The writer returns the object's position in objectStream. That position is
                // stored as the offset before data.Write shifts it.
                this.entries[index] = new ObjectStreamEntry(obj.Id.ObjectNumber, writer.WriteIndirectObject(obj));
            }

            #endregion

            #region Private Methods

            private ObjectStreamEntry ReadEntry()
            {
                this.reader.SkipWhiteSpacesAndComments();
                // Parsing the pair text allows whitespace and comments between the numbers. The
                // object number ends at whitespace, NUL or a comment mark.
                var objectNumber = this.reader.ReadInt32("\0\t\n\f\r %", "Invalid character was detected while reading an object identifier number (either object number or generation number).", 54);
                this.reader.SkipWhiteSpacesAndComments();
                // The offset may also end where a string, hex string, array or name begins.
                var position = this.reader.ReadInt64("\0\t\n\f\r %(<[/", "Invalid character was detected while reading a number.", 54);
                return new ObjectStreamEntry(objectNumber, position);
            }

            private static void WriteEntry(ObjectStreamEntry entry, PdfWriter writer)
            {
                writer.WriteInt32(entry.ObjectNumber);
                writer.WriteInt64(entry.Position);
            }

            #endregion

            #region Private Structures

            /// <summary>
            /// One table row holds an object number and that object's offset relative to First.
            /// </summary>
            private struct ObjectStreamEntry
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

            #endregion
        }

        #endregion
    }
}
