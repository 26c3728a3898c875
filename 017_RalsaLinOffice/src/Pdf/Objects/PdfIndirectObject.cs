/*
 * Models a PDF indirect object, a container holding one direct value that the file section loads
 * on first use of Value when it is not yet in memory. A file object id, when set, supplies the Id;
 * without one the object counts as new and its Id is Undefined. The collectionId field is -1 when
 * the number should be derived from the file entry, int.MinValue when reuse is blocked, and zero
 * or more when a number is stored. Cloning copies that number and clones the value through a
 * delegate that decides what becomes of nested indirect objects.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.Objects
{
    [DebuggerTypeProxy(typeof(PdfIndirectObjectDebugView))]
    internal sealed class PdfIndirectObject : PdfBasicContainer
    {
        #region Static methods

        public static PdfIndirectObject Create()
        {
            // Uses the shared Null object rather than a C# null, so the new object counts as read
            // and never goes to the file.
            return Create(PdfBasicObject.Null);
        }

        public static PdfIndirectObject Create(PdfBasicObject value)
        {
            var result = new PdfIndirectObject();
            result.SetInitialValue(value);
            return result;
        }

        #endregion

        #region Construction

        internal PdfIndirectObject()
        {
        }

        #endregion

        #region Type

        public override PdfBasicObjectType ObjectType => PdfBasicObjectType.IndirectObject;

        #endregion

        #region Direct/Indirect status

        internal override bool IsDirect => false;

        internal override bool IsIndirect => true;

        #endregion

        #region Id

        public PdfIndirectObjectIdentifier Id => FileObjectId?.Id ?? PdfIndirectObjectIdentifier.Undefined;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsNew => FileObjectId == null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsRead => value != null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject ValueOrNull => value;

        internal override PdfBasicContainer Parent
        {
            get => base.Parent;
            private protected set
            {
                base.Parent = value;
                // After moving, a container value already in memory re-checks or sets the parent
                // of its topmost indirect descendants; an unread value is skipped.
                if (this.value?.IsContainer == true)
                    VerifyOrSetTopmostIndirectDescendantsParent((PdfBasicContainer)this.value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileObjectIdentifier FileObjectId { get; private set; }

        internal void SetFileObjectId(PdfFileObjectIdentifier fileObjectId)
        {
            // On detaching from the file, stream data is copied to memory first, skipping disposed
            // sources. A number derived from the file's object stream is captured into the field
            // before the link is lost, or the field is reset to -1 when the entry sat outside any
            // object stream.
            if (fileObjectId == null)
            {
                ReadStreamValueData(true);
                if (!HasCollectionId && !FileObjectId.IsNew)
                {
                    int objectStreamObjectNumber = FileObjectId.ObjectStreamObjectNumber;
                    if (objectStreamObjectNumber >= 0)
                        collectionId = FileObjectId.EntrySection.ObjectStreams[objectStreamObjectNumber].CollectionId;
                    else
                        ResetCollectionId();
                }
            }
            else if (!fileObjectId.IsNew)
                ResetCollectionId();
            FileObjectId = fileObjectId;
        }

        #endregion

        #region Collection id

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int CollectionId
        {
            get
            {
                // Streams and generations above 0 report 0, matching the PDF rule that object
                // streams hold only non-stream objects of generation 0.
                if (value?.ObjectType == PdfBasicObjectType.Stream || Id.GenerationNumber > 0)
                    return 0;
                if (HasCollectionId)
                    return collectionId;
                // No file id, or an entry outside any object stream, gives -1 here and a result of
                // 0.
                var objectStreamObjectNumber = FileObjectId?.ObjectStreamObjectNumber ?? -1;
                if (objectStreamObjectNumber < 0)
                    return 0;
                return FileObjectId.EntrySection.ObjectStreams[objectStreamObjectNumber].CollectionId;
            }
            set => collectionId = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasCollectionId => collectionId >= 0;

        /// <summary>
        /// Setting true only turns an unset or blocked id into the unset value; setting false
        /// blocks reuse unless a positive id is stored. The getter then needs no block and a
        /// collection id of 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool CanReuseId
        {
            // Example: a field of -1 with no object stream gives CollectionId 0, so reuse is
            // allowed; setting false then stores int.MinValue and the getter returns false.
            get => collectionId != int.MinValue && CollectionId == 0;
            set
            {
                if (value)
                {
                    if (collectionId < 0)
                        collectionId = -1;
                }
                else if (collectionId <= 0)
                    collectionId = int.MinValue;
            }
        }

        internal void ResetCollectionId()
        {
            collectionId = -1;
        }

        #endregion

        #region Value

        public PdfBasicObject Value
        {
            get
            {
                ReadValue();
                return value;
            }
            set
            {
                VerifyIsReadOnly();
                VerifyAttachItem(value);
                // Only a value already in memory is detached, and a replaced stream has its file
                // data copied to memory first. A value that was never read is neither loaded nor
                // detached.
                if (this.value != null)
                {
                    ReadStreamValueData();
                    DetachItem(this.value);
                }
                this.value = value;
                AttachItem(value);
                IncrementVersion();
            }
        }

        internal void ReadValue()
        {
            if (value == null)
                RootFileObjects.FileSection.ReadIndirectObject(this);
        }

        internal void SetInitialValue(PdfBasicObject value)
        {
            VerifyAttachItem(value);
            this.value = value;
            AttachItem(value);
        }

        #endregion

        #region Stream data

        private void ReadStreamValueData(bool skipDisposed = false)
        {
            var value = this.value;
            if (value?.ObjectType == PdfBasicObjectType.Stream)
            {
                var stream = (PdfStream)value;
                stream.Data.CopyFileDataSourceToMemory(stream, skipDisposed);
            }
        }

        #endregion

        #region Root

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileObjectCollection RootFileObjects => Root.AttachedObject.FileObjects;

        #endregion

        #region Object container overrides

        private protected override void VerifyAttachItem(PdfBasicObject item)
        {
            base.VerifyAttachItem(item);
            // An indirect object holds only direct values; an indirect item throws
            // ArgumentException.
            if (item.IsIndirect)
                throw new ArgumentException("PdfIndirectObject cannot be contained directly in the current PdfIndirectObject.", "item");
        }

        private protected override IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue)
        {
            // With readIndirectValue the Value getter may load from the file; otherwise an unread
            // object yields nothing.
            if (readIndirectValue)
                yield return Value;
            else if (value != null)
                yield return value;
        }

        #endregion

        #region Cloning

        public PdfIndirectObject Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            // The copy has no file id, so it is new and has an Undefined Id.
            var result = new PdfIndirectObject();
            result.CloneValue(this, indirectObjectClone);
            return result;
        }

        internal void CloneValue(PdfIndirectObject source, Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            // Reading the source's CollectionId getter turns a number derived from the file into a
            // stored value in the copy; source.Value also loads an unread source.
            collectionId = source.CollectionId;
            SetInitialValue(CloneItem(source.Value, indirectObjectClone));
        }

        public PdfIndirectObject Clone(bool shallowIndirect)
        {
            // True clones nested indirect references as themselves, so they keep pointing at the
            // same objects; false uses the default cloner.
            return Clone(shallowIndirect ? indirect => indirect : CreateDefaultIndirectObjectCloner());
        }

        private protected override PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            return Clone(indirectObjectClone);
        }

        #endregion

        #region Object methods

        public override string ToString()
        {
            // Does not load the value, so an unread object prints as an empty string.
            return value?.ToString() ?? string.Empty;
        }

        #endregion

        #region Debug

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override string DebuggerDisplayValue => Id.ToString() + (value != null ? " " + value.DebuggerDisplayValue : string.Empty);

        #endregion

        #region Private fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int collectionId = -1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject value;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfMarkedObjectCollection markedParent;

        #endregion
    }
}
