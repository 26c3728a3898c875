/*
 * Base reader that resolves indirect object references through a replaceable object context: a
 * collection of file objects plus the file section of the entry being read. SetObjectContext and
 * SetPosition each install a new context or reader position and return a struct resetter holding
 * the previous one. Callers therefore wrap a read in using blocks, and nested reads restore the
 * outer state on exit. GetIndirectObject looks ids up in whichever collection is current, so a
 * context must be set before reading anything that contains references.
 */
using System.Diagnostics;
using RalsaLin.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal abstract class PdfObjectStoreReader : PdfReader
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileObjectCollection objects;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileSection parentEntryFileSection;

        internal PdfObjectStoreReader(IByteStreamReader streamReader, PdfReaderSettings settings)
            : base(streamReader, settings)
        {
        }

        protected PdfFileSection ParentEntryFileSection
        {
            get { return this.parentEntryFileSection; }
        }
        /// <summary>
        /// Reads one object at the current reader position, passing indirectValue through to
        /// ReadObject.
        /// </summary>
        protected PdfBasicObject ReadIndirectObjectValue(PdfIndirectObject obj, bool indirectValue)
        {
            return this.ReadObject(indirectValue);
        }

        protected sealed override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id)
        {
            return this.objects[id];
        }
        protected ObjectContextResetter SetObjectContext(PdfFileObjectCollection objects, PdfFileSection parentEntryFileSection)
        {
            ObjectContextResetter tempResetter = new ObjectContextResetter(this);
            this.objects = objects;
            this.parentEntryFileSection = parentEntryFileSection;
            return tempResetter;
        }
        /// <summary>
        /// Takes the collection and entry section from the object itself, so references inside it
        /// resolve against the file objects it belongs to.
        /// </summary>
        protected ObjectContextResetter SetObjectContext(PdfIndirectObject obj)
        {
            return this.SetObjectContext(obj.RootFileObjects, obj.FileObjectId.EntrySection);
        }

        /// <summary>
        /// The resetter saves the old position before the reader moves.
        /// </summary>
        internal PositionResetter SetPosition(long value)
        {
            PositionResetter tempResetter = new PositionResetter(this);
            this.SetReaderPosition(value);
            return tempResetter;
        }

        internal struct PositionResetter : System.IDisposable
        {
            private readonly PdfObjectStoreReader reader;
            private readonly long oldPosition;

            public PositionResetter(PdfObjectStoreReader reader)
            {
                this.reader = reader;
                this.oldPosition = reader.Position;
            }
            public void Dispose()
            {
                this.reader.SetReaderPosition(this.oldPosition);
            }
        }
        /// <summary>
        /// Saves both context fields together, so Dispose restores the collection and the section
        /// that were active before the swap.
        /// </summary>
        internal struct ObjectContextResetter : System.IDisposable
        {
            private readonly PdfObjectStoreReader reader;
            private readonly PdfFileObjectCollection oldObjects;
            private readonly PdfFileSection oldParentEntryFileSection;

            internal ObjectContextResetter(PdfObjectStoreReader reader)
            {
                this.reader = reader;
                this.oldObjects = reader.objects;
                this.oldParentEntryFileSection = reader.parentEntryFileSection;
            }
            public void Dispose()
            {
                this.reader.objects = this.oldObjects;
                this.reader.parentEntryFileSection = this.oldParentEntryFileSection;
            }
        }
    }
}
