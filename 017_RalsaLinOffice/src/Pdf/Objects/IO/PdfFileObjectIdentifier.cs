/*
 * Tracks where one indirect object currently lives in the file. It records the file section whose
 * cross-reference entry describes the object, the entry kind, and two packed fields whose meaning
 * depends on that kind. The Set methods move the object to a table or object-stream location and
 * return the matching PdfFileObjectEntry to be written. The Reset methods detach it from any
 * section so that IsNew becomes true, and can advance the generation so a freed number can be
 * reused. The read-only properties decode the packed fields and return -1 where a value does not
 * apply to the current kind.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography;

namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal sealed class PdfFileObjectIdentifier
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileSection entrySection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int objectNumber;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCrossReferenceEntryType entryType;

        /// <summary>
        /// Holds the byte offset for Table entries, the number of the containing object stream for
        /// Stream entries, and the next free object number for Free entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private long byteOffsetOrObjectNumber;

        /// <summary>
        /// Holds the generation number for Table and Free entries, but the object's index inside
        /// its object stream for Stream entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ushort generationNumberOrObjectIndex;

        public PdfFileObjectIdentifier(PdfFileSection entrySection, int objectNumber, PdfCrossReferenceEntry entry)
        {
            this.entrySection = entrySection;
            this.objectNumber = objectNumber;
            this.entryType = entry.EntryType;
            this.byteOffsetOrObjectNumber = entry.ByteOffsetOrObjectNumber;
            this.generationNumberOrObjectIndex = entry.generationNumberOrObjectIndex;
        }

        /// <summary>
        /// Creates an identifier tied to no section, so IsNew is true. entryType keeps its default
        /// value, and the generation is cast to ushort.
        /// </summary>
        public PdfFileObjectIdentifier(PdfIndirectObjectIdentifier id)
        {
            this.objectNumber = id.ObjectNumber;
            this.generationNumberOrObjectIndex = (ushort) id.GenerationNumber;
        }

        public PdfFileSection EntrySection => entrySection;

        public int ObjectNumber => objectNumber;

        /// <summary>
        /// Stream entries report generation 0 because the packed field then holds the object index,
        /// not a generation.
        /// </summary>
        public PdfIndirectObjectIdentifier Id => new PdfIndirectObjectIdentifier(objectNumber, entryType != PdfCrossReferenceEntryType.Stream ? generationNumberOrObjectIndex : 0);

        public bool IsNew => entrySection == null;

        public PdfCrossReferenceEntryType EntryType => entryType;

        public long ByteOffset => entryType != PdfCrossReferenceEntryType.Table ? -1 : byteOffsetOrObjectNumber;

        public int ObjectStreamObjectNumber => entryType != PdfCrossReferenceEntryType.Stream ? -1 : (int) byteOffsetOrObjectNumber;

        public int ObjectStreamObjectIndex => entryType != PdfCrossReferenceEntryType.Stream ? -1 : generationNumberOrObjectIndex;

        public int NextFreeObjectNumber => entryType != PdfCrossReferenceEntryType.Free ? -1 : (int) byteOffsetOrObjectNumber;

        /// <summary>
        /// Table and Free give the stored generation, Stream always gives 0, and any other kind
        /// gives -1.
        /// </summary>
        public int GenerationNumber => (entryType == PdfCrossReferenceEntryType.Table || entryType == PdfCrossReferenceEntryType.Free) ? generationNumberOrObjectIndex : (entryType != PdfCrossReferenceEntryType.Stream ? -1 : 0);

        public PdfFileObjectEntry SetTableEntry(PdfFileSection entrySection, long byteOffset)
        {
            this.entrySection = entrySection;
            // After an object stream, the field still holds the stream index, which would
            // otherwise be read as the generation. For example, stream 12 index 3 becomes a table
            // entry with generation 0.
            if (this.entryType == PdfCrossReferenceEntryType.Stream)
            {
                this.generationNumberOrObjectIndex = 0;
            }
            this.entryType = PdfCrossReferenceEntryType.Table;
            this.byteOffsetOrObjectNumber = byteOffset;
            return new PdfFileObjectEntry(this.objectNumber, new PdfCrossReferenceEntry(this.entryType, this.byteOffsetOrObjectNumber, this.generationNumberOrObjectIndex));
        }

        public PdfFileObjectEntry SetStreamEntry(PdfFileSection entrySection, int objectStreamObjectNumber, int objectIndex)
        {
            this.entrySection = entrySection;
            this.entryType = PdfCrossReferenceEntryType.Stream;
            this.byteOffsetOrObjectNumber = objectStreamObjectNumber;
            this.generationNumberOrObjectIndex = (ushort) objectIndex;
            return new PdfFileObjectEntry(this.objectNumber, new PdfCrossReferenceEntry(this.entryType, this.byteOffsetOrObjectNumber, this.generationNumberOrObjectIndex));
        }

        /// <summary>
        /// Detaches the object from its section and marks it Undefined. A Table or Free generation
        /// is kept so the object keeps its identity, while any other packed value is cleared.
        /// </summary>
        public void ResetEntry()
        {
            this.entrySection = null;
            this.byteOffsetOrObjectNumber = 0;
            if (this.entryType != PdfCrossReferenceEntryType.Table && this.entryType != PdfCrossReferenceEntryType.Free)
            {
                this.generationNumberOrObjectIndex = 0;
            }
            this.entryType = PdfCrossReferenceEntryType.Undefined;
        }

        /// <summary>
        /// Detaches the object as ResetEntry does, but advances the generation so the number can be
        /// reused. A table generation 2 becomes 3, a stream object (implicitly generation 0)
        /// becomes 1, and any other kind becomes 0.
        /// </summary>
        public void ResetFreeEntry()
        {
            this.entrySection = null;
            this.byteOffsetOrObjectNumber = 0;
            if (this.entryType == PdfCrossReferenceEntryType.Table || this.entryType == PdfCrossReferenceEntryType.Free)
            {
                this.generationNumberOrObjectIndex++;
            }
            else if (this.entryType == PdfCrossReferenceEntryType.Stream)
            {
                this.generationNumberOrObjectIndex = 1;
            }
            else
            {
                this.generationNumberOrObjectIndex = 0;
            }
            this.entryType = PdfCrossReferenceEntryType.Undefined;
        }

        /// <summary>
        /// Copies the section, kind and packed fields from another identifier while keeping this
        /// object's own number.
        /// </summary>
        public void UpdateEntry(PdfFileObjectIdentifier fileObjectId)
        {
            this.entrySection = fileObjectId.entrySection;
            this.entryType = fileObjectId.entryType;
            this.byteOffsetOrObjectNumber = fileObjectId.byteOffsetOrObjectNumber;
            this.generationNumberOrObjectIndex = fileObjectId.generationNumberOrObjectIndex;
        }

        public override string ToString()
        {
            // Without a section, the packed field is printed as a generation whatever the entry
            // kind.
            if (this.entrySection == null)
            {
                return RalsaLin.Office.Messages.Format("ObjectNumber = {0}, GenerationNumber = {1}", objectNumber, generationNumberOrObjectIndex);
            }
            else
            {
                switch (entryType)
                {
                    case PdfCrossReferenceEntryType.Table:
                        return RalsaLin.Office.Messages.Format("ObjectNumber = {0}, GenerationNumber = {1}, EntrySection.Depth = {2}, ByteOffset = {3}", objectNumber, generationNumberOrObjectIndex, entrySection.Depth, byteOffsetOrObjectNumber);
                    case PdfCrossReferenceEntryType.Stream:
                        return RalsaLin.Office.Messages.Format("ObjectNumber = {0}, EntrySection.Depth = {1}, ObjectStream.ObjectNumber = {2}, ObjectIndex = {3}", objectNumber, entrySection.Depth, byteOffsetOrObjectNumber, generationNumberOrObjectIndex);
                    case PdfCrossReferenceEntryType.Free:
                        return RalsaLin.Office.Messages.Format("ObjectNumber = {0}, GenerationNumber = {1}, EntrySection.Depth = {2}, NextFree.ObjectNumber = {3}", objectNumber, generationNumberOrObjectIndex, entrySection.Depth, byteOffsetOrObjectNumber);
                    default:
                        return RalsaLin.Office.Messages.Format("EntryType = {0}", entryType);
                }
            }
        }
    }
}
