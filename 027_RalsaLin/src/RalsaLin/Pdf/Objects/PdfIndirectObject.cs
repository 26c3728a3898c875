/*
 * Represents an indirect PDF object that holds one direct value. The value is loaded from the file
 * section on its first public read and is then attached to this container. The object also tracks
 * its file identifier and a collection id, which decides whether it is grouped with others in an
 * object stream. Create and cloning set the first value through SetInitialValue without a version
 * bump. Later Value assignments check read-only state, keep a replaced stream's data in memory,
 * detach the old value and increment the version.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Objects
{
    [DebuggerTypeProxy(typeof(PdfIndirectObjectDebugView))]
    internal sealed class PdfIndirectObject : PdfBasicContainer
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int collectionId = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfMarkedObjectCollection markedParent;

        internal PdfIndirectObject()
        {
        }

        public static PdfIndirectObject Create()
        {
            return Create(PdfBasicObject.Null);
        }

        public static PdfIndirectObject Create(PdfBasicObject value)
        {
            var result = new PdfIndirectObject();
            result.SetInitialValue(value);
            return result;
        }

        public override PdfBasicObjectType ObjectType
        {
            get
            {
                return PdfBasicObjectType.IndirectObject;
            }
        }

        internal override bool IsDirect
        {
            get
            {
                return false;
            }
        }

        internal override bool IsIndirect
        {
            get
            {
                return true;
            }
        }

        public PdfIndirectObjectIdentifier Id
        {
            get
            {
                // An object that has never been given a file id reports Undefined, that is 0 0.
                return this.FileObjectId?.Id ?? PdfIndirectObjectIdentifier.Undefined;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileObjectIdentifier FileObjectId
        {
            get;
            private set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsNew
        {
            get
            {
                return this.FileObjectId == null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsRead
        {
            get
            {
                return this.value != null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject ValueOrNull
        {
            get
            {
                return this.value;
            }
        }

        internal override PdfBasicContainer Parent
        {
            get
            {
                return base.Parent;
            }

            // After the parent changes, a container value is handed to
            // VerifyOrSetTopmostIndirectDescendantsParent so the change reaches the indirect
            // objects nested in it.
            private protected set
            {
                base.Parent = value;

                if (this.value?.IsContainer == true)
                {
                    this.VerifyOrSetTopmostIndirectDescendantsParent((PdfBasicContainer)this.value);
                }
            }
        }

        public PdfBasicObject Value
        {
            get
            {
                // This getter forces the lazy load; the debugger view and GetItemEnumerator(true)
                // go through it as well.
                this.ReadValue();
                return this.value;
            }

            set
            {
                this.VerifyIsReadOnly();
                this.VerifyAttachItem(value);

                // The setter does not call ReadValue. An unread value is simply replaced, while a
                // loaded stream first has its file-backed data copied to memory and is only then
                // detached.
                if (this.value != null)
                {
                    this.ReadStreamValueData();
                    this.DetachItem(this.value);
                }

                this.value = value;
                this.AttachItem(value);
                // Only this public setter bumps the version; SetInitialValue does not.
                this.IncrementVersion();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override string DebuggerDisplayValue
        {
            get
            {
                return this.Id.ToString() + (this.value != null ? " " + this.value.DebuggerDisplayValue : string.Empty);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileObjectCollection RootFileObjects
        {
            get
            {
                // Needs the object to be attached under a root whose attached object exposes
                // FileObjects.
                return this.Root.AttachedObject.FileObjects;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int CollectionId
        {
            get
            {
                // Example: a stream value, or an id such as 5 1 R, always gives 0, even when
                // collectionId was set explicitly.
                if (this.value?.ObjectType == PdfBasicObjectType.Stream || this.Id.GenerationNumber > 0)
                {
                    // Streams can't be in object streams because they are never compressed,
                    // and a generation number greater than zero also implies the object can't be compressed
                    return 0;
                }

                if (this.HasCollectionId)
                {
                    return this.collectionId;
                }

                // With no explicit id, the result falls back to the collection of the object
                // stream the object was read from. When there is no file id, or the object was not
                // read from an object stream, the number is -1 and the result is 0.
                int objectStreamObjectNumber = this.FileObjectId?.ObjectStreamObjectNumber ?? -1;
                if (objectStreamObjectNumber < 0)
                {
                    return 0;
                }

                return this.FileObjectId.EntrySection.ObjectStreams[objectStreamObjectNumber].CollectionId;
            }

            set
            {
                this.collectionId = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasCollectionId
        {
            get
            {
                return this.collectionId >= 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool CanReuseId
        {
            get
            {
                // Example: collectionId -1 with no object stream gives CollectionId 0, so the
                // result is true. int.MinValue always gives false, and an explicit 3 gives false.
                return this.collectionId != int.MinValue && this.CollectionId == 0;
            }

            set
            {
                // Marking reusable turns an unassigned or blocked id back into unassigned (-1), and
                // marking not reusable also overrides collection 0; a positive assigned id is never
                // touched.
                if (value)
                {
                    if (this.collectionId < 0)
                    {
                        this.collectionId = -1;
                    }
                }
                else
                {
                    if (this.collectionId <= 0)
                    {
                        this.collectionId = int.MinValue;
                    }
                }
            }
        }

        internal void SetFileObjectId(PdfFileObjectIdentifier fileObjectId)
        {
            // A null argument detaches the object from its file entry. Stream data is copied to
            // memory first, skipping disposed sources, and an unassigned collection id is frozen
            // from the old entry's object stream so the grouping survives once the file id is
            // gone.
            if (fileObjectId == null)
            {
                this.ReadStreamValueData(true);

                if (!this.HasCollectionId && !this.FileObjectId.IsNew)
                {
                    int objectStreamObjectNumber = this.FileObjectId.ObjectStreamObjectNumber;
                    if (objectStreamObjectNumber >= 0)
                    {
                        this.collectionId = this.FileObjectId.EntrySection.ObjectStreams[objectStreamObjectNumber].CollectionId;
                    }
                    else
                    {
                        this.ResetCollectionId();
                    }
                }
            }
            else if (!fileObjectId.IsNew)
            {
                // A new existing file id clears any explicit collection id, so CollectionId then
                // derives again from that id's object stream.
                this.ResetCollectionId();
            }

            this.FileObjectId = fileObjectId;
        }

        internal void ResetCollectionId()
        {
            this.collectionId = -1;
        }

        internal void ReadValue()
        {
            // The file section is asked to fill the value. Once the value is non-null, later calls
            // do nothing.
            if (this.value == null)
            {
                this.RootFileObjects.FileSection.ReadIndirectObject(this);
            }
        }

        private void ReadStreamValueData(bool skipDisposed = false)
        {
            // The field is read into a local so the type check and the cast see the same object.
            var value = this.value;
            if (value != null && value.ObjectType == PdfBasicObjectType.Stream)
            {
                var stream = (PdfStream)value;
                stream.Data.CopyFileDataSourceToMemory(stream, skipDisposed);
            }
        }

        /// <summary>
        /// Used when the object is built or cloned: there is no read-only check, no detach of a
        /// previous value and no version increment.
        /// </summary>
        internal void SetInitialValue(PdfBasicObject value)
        {
            this.VerifyAttachItem(value);
            this.value = value;
            this.AttachItem(value);
        }

        private protected override void VerifyAttachItem(PdfBasicObject item)
        {
            base.VerifyAttachItem(item);
            // An indirect object's value must be direct; indirect objects are linked by reference,
            // not nested.
            if (item.IsIndirect)
            {
                throw new ArgumentException("PdfIndirectObject cannot be contained directly in the current PdfIndirectObject.", nameof(item));
            }
        }

        private protected override IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue)
        {
            // True forces a load through Value. False yields nothing for an unread object, so
            // walking the tree does not touch the file.
            if (readIndirectValue)
            {
                yield return this.Value;
            }
            else if (this.value != null)
            {
                yield return this.value;
            }
        }

        public PdfIndirectObject Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            var result = new PdfIndirectObject();
            result.CloneValue(this, indirectObjectClone);
            return result;
        }

        internal void CloneValue(PdfIndirectObject source, Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            // The effective CollectionId is copied, so a clone of an object read from an object
            // stream keeps that grouping as an explicit id. Reading source.Value loads the source
            // if it is still unread.
            this.collectionId = source.CollectionId;
            this.SetInitialValue(this.CloneItem(source.Value, indirectObjectClone));
        }

        public PdfIndirectObject Clone(bool shallowIndirect)
        {
            // When shallowIndirect is true, each nested indirect reference maps to itself, so the
            // clone shares those objects; otherwise the default cloner is used.
            return this.Clone(shallowIndirect ? (indirect) => indirect : CreateDefaultIndirectObjectCloner());
        }

        private protected override PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            return this.Clone(indirectObjectClone);
        }

        public override string ToString()
        {
            // Does not load: an unread object prints as an empty string.
            return this.value?.ToString() ?? string.Empty;
        }
    }
}
