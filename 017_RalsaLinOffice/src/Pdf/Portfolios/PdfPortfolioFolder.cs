using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Portfolios {
    /// <summary>
    /// Represents a folder (directory) in a PDF portfolio.
    /// </summary>
    sealed internal class PdfPortfolioFolder : PdfObject {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo IDEntryInfo = new PdfDictionaryEntryInfo("ID", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo(nameof(Name), PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo(nameof(Parent), PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ChildEntryInfo = new PdfDictionaryEntryInfo(nameof(Child), PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo NextEntryInfo = new PdfDictionaryEntryInfo(nameof(Next), PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DescEntryInfo = new PdfDictionaryEntryInfo("Desc", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo CreationDateEntryInfo = new PdfDictionaryEntryInfo(nameof(CreationDate), PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ModDateEntryInfo = new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ThumbEntryInfo = new PdfDictionaryEntryInfo("Thumb", PdfValueTypes.Stream, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo FreeEntryInfo = new PdfDictionaryEntryInfo(nameof(Free), PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPortfolioFieldValueDictionary portfolioFieldValues;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPortfolioFileCollection files;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPortfolioFolderCollection folders;

        internal override PdfBasicCollection Source { get { return dictionary; } }
        internal override PdfDictionary Dictionary { get { return dictionary; } }

        #region Static Methods

        /// <summary>
        /// A new folder has an ID but no links. It is not in a portfolio until its Parent, Child or
        /// Next entries connect it to the root.
        /// </summary>
        internal static PdfPortfolioFolder Create(int id, string name) {
            var folder = new PdfPortfolioFolder(PdfDictionary.CreateIndirect()) {
                Id = id,
                Name = name
            };
            return folder;
        }

        internal static PdfPortfolioFolder CreateRoot() {
            var folder = new PdfPortfolioFolder(PdfDictionary.CreateIndirect()) {
                Id = 0
            };
            // The root folder needs an empty Name, which the Name setter rejects, so the entry is
            // written straight into the dictionary.
            folder.dictionary[NameEntryInfo] = PdfString.EmptyLiteral;
            return folder;
        }

        #endregion

        static PdfPortfolioFolder() {
            // We use lazy initialization approach for portfolio folders, since we don't want them to be attached to all dictionaries in a file, that have "Type" entry of value "Folder"
            // and are hierarchically under Catalog's Collection entry.
            // Using a factory that checks them for portfolio structure validity is simple and solves the issue that we have with attaching objects (in terms of performance).
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfPortfolioFolder(dictionary)));
        }

        PdfPortfolioFolder(PdfDictionary dictionary) {
            this.dictionary = dictionary;
            // Attaching makes GetOrCreateAttachedObject return this same instance for this
            // dictionary, which the ReferenceEquals checks rely on.
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Returns PDF document to which this folder belongs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document {
            // The document is found through the object root's attached object. It is null while
            // the dictionary is not part of a document.
            get { return (PdfDocument)dictionary.Root?.AttachedObject; }
        }

        /// <summary>
        /// Returns <see cref="PdfPortfolio"/> in which this folder is located.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolio Portfolio {
            get { return Document?.Portfolio; }
        }

        /// <summary>
        /// Returns <c>true</c> if this folder is in <see cref="PdfCatalog.Collection"/> of the document, <c>false</c> otherwise.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsInPortfolio {
            // Walk the Parent links to the topmost folder. The folder is in the portfolio only if
            // that folder is the portfolio's root instance.
            get {
                var parentFolder = this;
                while (true) {
                    PdfPortfolioFolder nextParent = parentFolder.ParentEntry;
                    if (nextParent == null) { break; }
                    parentFolder = nextParent;
                }
                return ReferenceEquals(parentFolder, Portfolio?.RootFolder);
            }
        }

        /// <summary>
        /// Verifies that this folder is belongs to <see cref="PdfPortfolio"/> and adds portfolio root folder to it, if it is missing.
        /// </summary>
        internal void VerifyIsInPortfolioAndAddRootFolderIfNeeded() {
            if (!IsInPortfolio) { throw new System.NotSupportedException(Messages.Format("The PdfPortfolioFolder '{0}' is not in the PDF portfolio.", Name)); }
            // This runs after the check, so a missing root folder is only added for a folder whose
            // chain already ends at the root.
            Portfolio.AddRootFolderIfNeeded();
        }

        /// <summary>
        /// Returns <c>true</c> if this <see cref="PdfPortfolioFolder"/> is the root folder of the <see cref="PdfPortfolio"/>, <c>false</c> otherwise.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsRootFolder {
            get { return ReferenceEquals(Portfolio?.RootFolder, this); }
        }

        /// <summary>
        /// Gets the ID of this folder. Every root folder has a distinct ID.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Id {
            get { return ((PdfInteger)dictionary[IDEntryInfo]).Value; }
            private set {
                dictionary[IDEntryInfo] = PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// Gets or sets the name of the directory, in which the file should be stored.
        /// </summary>
        /// <exception cref="System.ArgumentNullException">The <paramref name="value"/> is <c>null</c> or empty string.</exception>
        public string Name {
            get {
                return dictionary[NameEntryInfo].ToString();
            }
            set {
                // An empty name is refused as well as null, so only the root folder, created with
                // an empty Name, can have one.
                if (string.IsNullOrEmpty(value))
                    throw new System.ArgumentNullException(nameof(value), "Argument cannot be null or empty.");

                dictionary[NameEntryInfo] = PdfString.Create(value);
            }
        }

        #region Portfolio Structure Values

        /// <summary>
        /// R
        /// The collection dictionary Folder that contains the relationship entries, if any.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder ParentEntry {
            // The same attached instance is returned for the same dictionary, so callers may
            // compare parents by reference.
            get { return ((PdfDictionary)dictionary[ParentEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>(); }
            set {
                dictionary[ParentEntryInfo] = value?.dictionary.AsSettable(false);
            }
        }

        /// <summary>
        /// Gets a <see cref="PdfPortfolioFolder"/> in which this folder is contained. Returns <c>null</c> if the parent folder
        /// is root folder or this folder is not in a folder.
        /// </summary>
        /// <remarks>Uses 'Parent' entry of the folder's dictionary.</remarks>
        public PdfPortfolioFolder Parent {
            get {
                var parent = ParentEntry;
                // Top-level folders report no Parent, which hides the root folder from public
                // callers.
                if (parent != null && parent.IsRootFolder) { parent = null; }
                return parent;
            }
        }

        /// <summary>
        /// R (required for Dictionary-typed children)
        /// The first child relative of this directory, if any.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder Child {
            get { return ((PdfDictionary)dictionary[ChildEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>(); }
            set {
                dictionary[ChildEntryInfo] = value?.dictionary.AsSettable(false);
            }
        }

        /// <summary>
        /// R (required for Dictionary-typed siblings)
        /// The next sibling, if any.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder Next {
            get { return ((PdfDictionary)dictionary[NextEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>(); }
            set {
                dictionary[NextEntryInfo] = value?.dictionary.AsSettable(false);
            }
        }

        /// <summary>
        /// Returns the previous sibling of this folder, or <c>null</c> if there is none.
        /// </summary>
        internal PdfPortfolioFolder GetPrevious() {
            // Siblings are found by starting at the parent's first Child and following Next. A
            // folder with no parent has no previous sibling.
            var parent = ParentEntry;
            if (parent == null) { return null; }

            var sibling = parent.Child;
            // The first child has no previous sibling.
            if (ReferenceEquals(sibling, this)) { return null; }

            while (sibling != null) {
                var next = sibling.Next;
                if (ReferenceEquals(next, this)) { return sibling; }
                sibling = next;
            }
            return null;
        }

        #endregion

        #region Entries

        /// <summary>
        /// Gets <see cref="PdfPortfolioFieldValueDictionary"/>, which acts as a portfolio custom fields dictionary.
        /// </summary>
        /// <remarks>Uses 'CI' entry of the folder's dictionary.</remarks>
        public PdfPortfolioFieldValueDictionary PortfolioFieldValues {
            get {
                return portfolioFieldValues ?? (portfolioFieldValues = new PdfPortfolioFieldValueDictionary(dictionary));
            }
        }

        /// <summary>
        /// Gets or sets a description of this portfolio folder.
        /// </summary>
        public string Description {
            get {
                return dictionary[DescEntryInfo]?.ToString();
            }
            set {
                dictionary[DescEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        /// <summary>
        /// Gets or sets the date at which the folder was created.
        /// </summary>
        public DateTimeOffset? CreationDate {
            get {
                return ((PdfString)dictionary[CreationDateEntryInfo]).ToDate();
            }
            set {
                dictionary[CreationDateEntryInfo] = value.ToPdfString();
            }
        }

        /// <summary>
        /// Gets or sets the date and time at which the folder was modified.
        /// </summary>
        public DateTimeOffset? ModificationDate {
            get {
                return ((PdfString)dictionary[ModDateEntryInfo]).ToDate();
            }
            set {
                dictionary[ModDateEntryInfo] = value.ToPdfString();
            }
        }

        /// <summary>
        /// Gets or sets a RGB image that represents the folder.
        /// </summary>
        public PdfImage Thumbnail {
            get {
                return ((PdfStream)dictionary[ThumbEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
            }
            set {
                dictionary[ThumbEntryInfo] = value?.Dictionary.Stream;
            }
        }

        /// <summary>
        /// Gets an array of integers that represent a serial of free numbers.
        /// </summary>
        /// <remarks>
        /// This is for performance optimization only and is not needed to be manually managed by end users of the library.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfIntegerCollection Free {
            get { return ((PdfArray)dictionary[FreeEntryInfo])?.GetOrCreateAttachedObject<PdfIntegerCollection>(); }
            set {
                dictionary[FreeEntryInfo] = value?.Items.AsSettable(true);
            }
        }

        #endregion

        #region Collections

        /// <summary>
        /// <para>
        /// Gets collection of the <see cref="PdfFileSpecification"/> in this folder.
        /// </para>
        /// </summary>
        public PdfPortfolioFileCollection Files {
            get { return files ?? (files = new PdfPortfolioFileCollection(this)); }
        }

        /// <summary>
        /// <para>
        /// Gets collection of the child <see cref="PdfPortfolioFolder"/>s in this folder.
        /// </para>
        /// </summary>
        public PdfPortfolioFolderCollection Folders {
            get { return folders ?? (folders = new PdfPortfolioFolderCollection(this)); }
        }

        #endregion

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents current object.
        /// </summary>
        /// <returns>A <see cref="System.String"/> that represents current object.</returns>
        public override string ToString() {
            return Name + " (ID = " + Id.ToString() + ")";
        }

        internal PdfPortfolioFolder GetFolderFromId(int folderId) {
            var queue = new Queue<PdfPortfolioFolder>();
            // This is a breadth-first walk. Each dequeued folder heads a sibling chain followed
            // through Next, and each child chain is queued. The walk also covers this folder's own
            // Next siblings.
            queue.Enqueue(this);

            while (queue.Count > 0) {
                var folder = queue.Dequeue();

                while (folder != null) {
                    if (folder.Id == folderId) { return folder; }

                    var child = folder.Child;
                    if (child != null) { queue.Enqueue(child); }

                    folder = folder.Next;
                }
            }

            return null;
        }

        /// <summary>
        /// Removes files from portfolio's root folder contained in the structure of this portfolio folder.
        /// </summary>
        /// <param name="includeCurrent"><c>true</c> to process this folder also; <c>false</c> to process children only.</param>
        internal void RemoveFilesAndResetInitialFileNameIfNeeded(bool includeCurrent = true) {
            // Obtain all folder ids in the folder structure of root folder
            var folderIds = new List<int>();
            // This uses the same walk as GetFolderFromId, but skips this folder's own Next siblings.
            // Because this folder is enqueued first, its ID is always folderIds[0], which the
            // includeCurrent option removes.
            var pending = new Queue<PdfPortfolioFolder>();
            pending.Enqueue(this);
            while (pending.Count > 0) {
                for (PdfPortfolioFolder node = pending.Dequeue(); node != null; node = ReferenceEquals(node, this) ? null : node.Next) {
                    folderIds.Add(node.Id);
                    PdfPortfolioFolder child = node.Child;
                    if (child != null) { pending.Enqueue(child); }
                }
            }
            if (!includeCurrent) { folderIds.RemoveAt(0); }
            // The list is sorted so each embedded-file key can be checked with BinarySearch.
            folderIds.Sort();

            // Collect keys of files in the indicated folders
            var filesToRemove = new List<PdfString>();
            var embeddedFiles = Document.EmbeddedFiles;
            // Keys are collected first and removed afterwards, so the tree is not changed while it
            // is being enumerated.
            foreach (var fileEntry in embeddedFiles) {
                var key = fileEntry.Key;
                if (folderIds.BinarySearch(PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(key)) >= 0) { filesToRemove.Add(key); }
            }

            // Remove files
            for (int i = 0; i < filesToRemove.Count; i++) { embeddedFiles.Remove(filesToRemove[i]); }

            var portfolio = Portfolio;
            var fileName = portfolio.InitialFileName;
            // This clears the initial file if it was in one of the folders whose files were just
            // removed.
            if (fileName != null && folderIds.BinarySearch(PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(fileName)) >= 0) {
                portfolio.InitialFileName = null;
            }
        }

        #region Id Management

        /// <summary>
        /// Free holds pairs of [first, last] free IDs, and the first pair is consumed. On a fresh
        /// folder this returns 1 and stores [2, 2147483646]. The next call returns 2 and stores [3,
        /// 2147483646].
        /// </summary>
        internal int GetNextFreeId() {
            int result;
            var freeIds = Free;
            if (freeIds != null && freeIds.Count > 0) {
                int first = freeIds[0];
                int last = freeIds[1];
                result = first++;
                // If the pair still has IDs left, its start moves up. Otherwise the pair is
                // removed, and if no pairs remain a new range starts at the next number, up to
                // 2147483646.
                if (first <= last) {
                    freeIds[0] = first;
                }
                else {
                    freeIds.RemoveAt(1);
                    freeIds.RemoveAt(0);
                    if (freeIds.Count == 0) {
                        freeIds.Add(first);
                        freeIds.Add(2147483646);
                    }
                }
            }
            else {
                // With no free list, ID 1 is handed out, and the list records 2 through 2147483646
                // as free. ID 0 belongs to the root folder.
                result = 1;
                if (freeIds == null) { freeIds = new PdfIntegerCollection(PdfArray.Create(2), null); }
                freeIds.Add(2);
                freeIds.Add(2147483646);
                Free = freeIds;
            }
            return result;
        }

        #endregion
    }
}
