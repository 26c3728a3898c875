/*
 * Base for saves that append a new section after the file's existing sections. ShouldBuild must
 * run first because it sets HasChangedContent, which gates Initialize, the read-only toggles and
 * the object lists. Initialize sorts the document's file objects into removed, changed, added and
 * other lists. Subclasses then call SetTrailerEncryption, AssignIds,
 * CreateFileObjectEntriesWithFreeList and PositionAtEnd in that order inside BuildSections. Added
 * objects take ids from removed objects first, then from the previous section's free entries, then
 * from its undefined numbers, and last from numbers starting at its Size.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    internal abstract class PdfFileIncrementalWriteBuilder : PdfFileWriteBuilder
    {
        #region Attributes + Properties

        /// <summary>
        /// Set by ShouldBuild. When it is false, the lists below are never filled and stay null,
        /// and every step guarded by it is skipped.
        /// </summary>
        protected bool HasChangedContent { get; private set; }

        /// <summary>
        /// Filled only when unreachable objects are freed: existing file objects no longer
        /// reachable from the document dictionary. Otherwise it is empty.
        /// </summary>
        protected IList<PdfIndirectObject> RemovedObjects { get; private set; }

        protected IList<PdfIndirectObject> ChangedObjects { get; private set; }

        /// <summary>
        /// New objects found among the descendants collected by
        /// CalculateRemovedChangedAddedObjects.
        /// </summary>
        protected IList<PdfIndirectObject> AddedObjects { get; private set; }

        protected IList<PdfIndirectObject> OtherObjects { get; private set; }

        #endregion

        /// <summary>
        /// True when the document's file section is not the file's last section, so
        /// TruncateIfNecessary calls Truncate on it instead of using the last section.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool ShouldTruncate => Document.FileObjects.FileSection != Document.FileObjects.FileSection.File.LastSection;

        #region Ctors

        internal PdfFileIncrementalWriteBuilder(PdfDocument document, PdfFile file) 
            : base(document, file)
        {
        }
        #endregion

        #region Methods

        #region Inherited
        /// <summary>
        /// Builds when content changed or when truncation is needed. A truncation-only build gets
        /// the truncated section back from BuildSections without writing objects.
        /// </summary>
        protected sealed override bool ShouldBuild()
        {
            HasChangedContent = IsContentChanged(Document);
            if (HasChangedContent) return true;

            return ShouldTruncate;
        }
        protected override void BeforeSignatureBuild()
        {
            PdfName signatureSubFilter;
            int extensionLevel;
            var signatureVersion = GetSignaturePdfVersion(out signatureSubFilter, out extensionLevel);

            // The comparison is taken before the version is raised, so an equal version still sets
            // the extension level. For example, a signature version above the document's raises
            // the version and, with a subfilter, sets the extension level, while a lower one
            // changes nothing.
            int value = signatureVersion.CompareTo(Document.Version);
            if (value > 0) Document.Version = signatureVersion;

            if (signatureSubFilter != null && value >= 0) Document.SetExtensionLevel(signatureSubFilter, signatureVersion, extensionLevel);

            base.BeforeSignatureBuild();
        }
        protected override void Initialize()
        {
            if (HasChangedContent)
            {
                base.Initialize();

                if (Options.UpdateDateInformation) Document.Info.ModificationDate = BuildTime;

                CalculateRemovedChangedAddedObjects();
            }
        }
        /// <summary>
        /// Reuses the previous trailer's Encrypt object when it is indirect (isNew false).
        /// Otherwise it clones the encryption dictionary into a new indirect object stored under
        /// the new trailer's Encrypt key (isNew true). Without encryption it returns null.
        /// </summary>
        protected PdfIndirectObject SetTrailerEncryption(PdfFileSection fileSection, out bool isNew)
        {
            if (File.EncryptionDictionary != null)
            {
                var encryptIndirectParent = fileSection.PreviousSection.Trailer.Encrypt.IndirectParent;
                if (encryptIndirectParent != null)
                {
                    isNew = false;
                    return encryptIndirectParent;
                }

                isNew = true;
                encryptIndirectParent = PdfIndirectObject.Create(File.EncryptionDictionary.Clone(false));
                fileSection.Trailer.Source[PdfFileTrailer.EncryptEntryInfo] = encryptIndirectParent;

                return encryptIndirectParent;
            }

            isNew = false;
            return null;
        }
        /// <summary>
        /// Only shallow read-only is set. ResetTemporaryReadOnly undoes it and validates changed
        /// and added objects on release.
        /// </summary>
        protected sealed override void SetTemporaryReadOnly()
        {
            if (HasChangedContent)
            {
                RemovedObjects.Execute(obj => obj.SetShallowReadOnly());
                ChangedObjects.Execute(obj => obj.SetShallowReadOnly());
                AddedObjects.Execute(obj => obj.SetShallowReadOnly());
                OtherObjects.Execute(obj => obj.SetShallowReadOnly());
            }
        }
        protected sealed override void ResetTemporaryReadOnly()
        {
            if (HasChangedContent)
            {
                RemovedObjects.Execute(obj => obj.SetNoneReadOnly());
                ChangedObjects.Execute(obj => obj.SetNoneReadOnlyAndValidate());
                AddedObjects.Execute(obj => obj.SetNoneReadOnlyAndValidate());
                OtherObjects.Execute(obj => obj.SetNoneReadOnly());
            }
        }
        protected sealed override PdfFileReader CreateReader()
        {
            return null;
        }
        protected sealed override PdfFileHeader BuildHeader()
        {
            return null;
        }
        protected PdfFileSection TruncateIfNecessary()
        {
            return ShouldTruncate ? Document.FileObjects.FileSection.Truncate() : File.LastSection;
        }
        #endregion

        /// <summary>
        /// Freeing is on when SaveOptions asks for it outright, or when every file object has been
        /// read and FreeUnreachableObjectsIfAllRead is set.
        /// </summary>
        private static bool FreeUnreachableObjects(PdfDocument document)
        {
            return document.SaveOptions.FreeUnreachableObjects || (document.FileObjects.AllRead && document.SaveOptions.FreeUnreachableObjectsIfAllRead);
        }
        private void CalculateRemovedChangedAddedObjects()
        {
            if (FreeUnreachableObjects(Document))
            {
                // Everything is read first so that each existing object can be tested against the
                // reachable set.
                Document.FileObjects.ReadAll();

                using (var reachableObjects = Document.Dictionary.GetDescendantIndirectObjects(true))
                {
                    var removedObjects = new List<PdfIndirectObject>();
                    var changedObjects = new List<PdfIndirectObject>();
                    var otherObjects = new List<PdfIndirectObject>();

                    foreach (var obj in Document.FileObjects)
                    {
                        // Unreachability is tested before change, so a changed object that is no
                        // longer reachable is removed, not rewritten.
                        if (!reachableObjects.Contains(obj)) removedObjects.Add(obj);
                        else if (obj.IsChanged) changedObjects.Add(obj);
                        else otherObjects.Add(obj);
                    }

                    RemovedObjects = removedObjects.AsReadOnly();
                    ChangedObjects = changedObjects.AsReadOnly();
                    // Added objects are the new members of the reachable set, so a new object not
                    // linked from the document dictionary is left out.
                    AddedObjects = reachableObjects.Where(obj => obj.IsNew).ToList().AsReadOnly();
                    OtherObjects = otherObjects.AsReadOnly();
                }
            } 
            else
            {
                var changedObjects = new List<PdfIndirectObject>();
                var otherObjects = new List<PdfIndirectObject>();

                // Without freeing, nothing is removed. The set starts with the document
                // dictionary's descendants and grows with those of each changed file object, so
                // new objects hanging off changed objects are also found.
                using (var addedObjects = Document.Dictionary.GetDescendantIndirectObjects(false))
                {
                    foreach (var obj in Document.FileObjects)
                    {
                        if (obj.IsChanged)
                        {
                            changedObjects.Add(obj);
                            obj.GetDescendantIndirectObjects(addedObjects, false);
                        }
                        else otherObjects.Add(obj);
                    }

                    RemovedObjects = Empty<PdfIndirectObject>.Collection;
                    ChangedObjects = changedObjects.AsReadOnly();
                    AddedObjects = addedObjects.Where(obj => obj.IsNew).ToList().AsReadOnly();
                    OtherObjects = otherObjects.AsReadOnly();
                }
            }
        }

        /// <summary>
        /// Uses the same rules as CalculateRemovedChangedAddedObjects. It returns true if the
        /// document dictionary changed or any file object changed; when freeing, also if any file
        /// object is unreachable or any reachable object is new. With freeing enabled, it reads all
        /// file objects as a side effect.
        /// </summary>
        internal static bool IsContentChanged(PdfDocument document)
        {
            if (document.Dictionary.IsChanged) return true;

            if (FreeUnreachableObjects(document))
            {
                document.FileObjects.ReadAll();

                using (var reachableObjects = document.Dictionary.GetDescendantIndirectObjects(true))
                {
                    if (document.FileObjects.Any(obj => !reachableObjects.Contains(obj) || obj.IsChanged)) return true;
                    if (reachableObjects.Any(obj => obj.IsNew)) return true;
                }
            } 
            else if (document.FileObjects.Any(obj => obj.IsChanged)) return true;

            return false;
        }
        protected int AssignIds(IEnumerable<PdfIndirectObject> addedFileObjects, PdfFileSection section, out int previousFreeObjectNumber)
        {
            // Added file objects follow the document's added objects, so document objects are
            // first in line for reused ids.
            return AssignIds(AddedObjects.Concat(addedFileObjects), RemovedObjects, section, Options, out previousFreeObjectNumber);
        }
        protected List<PdfFileObjectEntry> CreateFileObjectEntriesWithFreeList(int addedFileObjectsCount, int previousFreeObjectNumber, PdfFileSection previousSection)
        {
            // The capacity holds one slot more than the removed, changed, added and added file
            // objects together.
            var entries = new List<PdfFileObjectEntry>(1 + RemovedObjects.Count + ChangedObjects.Count + AddedObjects.Count + addedFileObjectsCount);
            // Only removed objects that already had a file id are taken out, and the ids returned
            // feed the free list.
            var ids = Document.FileObjects.Remove(RemovedObjects.Where(obj => !obj.IsNew));
            // A negative number means no previous free entry was consumed, so the list links to
            // the previous section's first reusable free id, or 0 if there is none. Otherwise it
            // links to the number left after the consumed entries.
            entries.AddRange(PdfFileObjectEntry.GetFreeListAndOthers(ids, previousFreeObjectNumber < 0 ? previousSection.GetFreeReusableFileObjectIds().FirstOrDefault()?.ObjectNumber ?? 0 : previousFreeObjectNumber));

            return entries;
        }
        protected void PositionAtEnd(PdfFileSection previousSection)
        {
            // Writing starts at the previous section's end position, which after truncation is the
            // truncated section's end.
            FileWriter.SetPosition(previousSection.EndPosition);
        }
        private static int AssignIds(IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfIndirectObject> removedObjects, PdfFileSection section, PdfSaveOptions options, out int previousFreeObjectNumber)
        {
            // With a table every new object is offered a reused id, while with a cross-reference
            // stream only objects with CanReuseId are.
            bool canObjectsCompress = section.CrossReferenceType != PdfCrossReferenceType.Table;
            if (options.UseFreeUnreachableObjects) AssignRemovedObjectsIds(addedObjects.Where(obj => obj.IsNew && (!canObjectsCompress || obj.CanReuseId)), GetRemovedReusableObjects(removedObjects));
            // -1 when free entries are not used, which makes CreateFileObjectEntriesWithFreeList
            // fall back to the previous section's first free id.
            previousFreeObjectNumber = options.UseFreeCrossReferenceEntries ? AssignPreviousFreeEntriesIds(addedObjects.Where(obj => obj.IsNew && (!canObjectsCompress || obj.CanReuseId)), section.PreviousSection.GetFreeReusableFileObjectIds()) : -1;
            if (options.UseUndefinedObjectNumbers) AssignUndefinedObjectNumbers(addedObjects.Where(obj => obj.IsNew), section.PreviousSection.GetUndefinedObjectNumbers());

            // Numbering counts from the previous section's Size, and the returned value is what
            // subclasses pass on as the new section's size.
            return AssignNewObjectNumbers(addedObjects.Where(obj => obj.IsNew), section.PreviousSection.Size);
        }
        private static IEnumerable<PdfIndirectObject> GetRemovedReusableObjects(IEnumerable<PdfIndirectObject> removedObjects)
        {
            // Generations of 65534 and above are never reused. For example, an object at
            // generation 12 qualifies and one at 65534 does not.
            return removedObjects.Where(obj => obj.Id.GenerationNumber < 65534);
        }
        /// <summary>
        /// Pairs added and removed objects in order until the shorter sequence ends. Because the
        /// added enumerator advances first, no removed object is consumed once the added objects
        /// run out.
        /// </summary>
        private static void AssignRemovedObjectsIds(IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfIndirectObject> removedObjects)
        {
            using (var addedEnumerator = addedObjects.GetEnumerator())
            using (var removedEnumerator = removedObjects.GetEnumerator())
            {
                while (addedEnumerator.MoveNext() && removedEnumerator.MoveNext())
                {
                    var addedObject = addedEnumerator.Current;
                    var removedObject = removedEnumerator.Current;

                    removedObject.RootFileObjects.MoveFreeId(removedObject, addedObject);
                }
            }
        }
        /// <summary>
        /// Returns the next-free number of the last consumed entry, or -1 if none was consumed.
        /// Each consumed entry is reset before it is given to an added object.
        /// </summary>
        private static int AssignPreviousFreeEntriesIds(IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<PdfFileObjectIdentifier> freeFileObjectIds)
        {
            int previousFreeObjectNumber = -1;

            using (var addedEnumerator = addedObjects.GetEnumerator())
            using (var freeEnumerator = freeFileObjectIds.GetEnumerator())
            {
                while (addedEnumerator.MoveNext() && freeEnumerator.MoveNext())
                {
                    var addedObject = addedEnumerator.Current;
                    var freeInfo = freeEnumerator.Current;

                    previousFreeObjectNumber = freeInfo.NextFreeObjectNumber;
                    freeInfo.ResetEntry();
                    addedObject.RootFileObjects.Add(addedObject, freeInfo);
                }
            }

            return previousFreeObjectNumber;
        }
        /// <summary>
        /// Hands out numbers the previous section leaves undefined, one per new object, until
        /// either sequence ends.
        /// </summary>
        private static void AssignUndefinedObjectNumbers(IEnumerable<PdfIndirectObject> addedObjects, IEnumerable<int> objectNumbers)
        {
            using (var addedEnumerator = addedObjects.GetEnumerator())
            using (var numbersEnumerator = objectNumbers.GetEnumerator())
            {
                while (addedEnumerator.MoveNext() && numbersEnumerator.MoveNext())
                {
                    var addedObject = addedEnumerator.Current;
                    var number = numbersEnumerator.Current;

                    addedObject.RootFileObjects.Add(addedObject, number);
                }
            }
        }
        #endregion
    }
}
