using RalsaLin.Office.Pdf.Objects;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Portfolios {
    /// <summary>
    /// Represents collection of <see cref="PdfFileSpecification"/>, stored in a PDF portfolio.
    /// </summary>
    sealed internal class PdfPortfolioFileCollection : PdfCollection<PdfFileSpecification> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfPortfolioFolder parentFolder;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly List<KeyValuePair<PdfString, PdfFileSpecification>> entriesCache = new List<KeyValuePair<PdfString, PdfFileSpecification>>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int embeddedFilesVersion = -1;

        internal PdfPortfolioFileCollection(PdfPortfolioFolder parentFolder) : base(null) {
            this.parentFolder = parentFolder;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        List<KeyValuePair<PdfString, PdfFileSpecification>> EntriesCache {
            get {
                // Rebuild the cache only when the embedded-files tree reports a new version, so
                // repeated reads cost one version comparison instead of a full scan of every
                // embedded file.
                if (parentFolder.IsInPortfolio) {
                    var embeddedFiles = parentFolder.Document.EmbeddedFiles;
                    if (embeddedFilesVersion != embeddedFiles.Version) {
                        entriesCache.Clear();
                        int id = parentFolder.Id;
                        // The portfolio folder ID is encoded in each embedded-file key, so this
                        // folder's files are the entries whose key decodes to its ID.
                        foreach (var entry in embeddedFiles) {
                            if (PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(entry.Key) == id) {
                                entriesCache.Add(entry);
                            }
                        }
                        embeddedFilesVersion = embeddedFiles.Version;
                    }
                }
                else {
                    // A folder outside a portfolio has no files. Resetting the version to -1
                    // forces a full rebuild if the folder is later attached.
                    entriesCache.Clear();
                    embeddedFilesVersion = -1;
                }
                return entriesCache;
            }
        }

        #region PdfCollection Overrides

        /// <summary>
        /// This collection has no PDF array behind it, because its items live in the document's
        /// embedded-files tree, keyed per folder.
        /// </summary>
        internal override PdfBasicCollection Source { get { return null; } }

        internal override PdfArray Items { get { throw new System.NotSupportedException(); } }
        internal override IPdfDictionaryProvider DictionaryProvider { get { throw new System.NotSupportedException(); } }
        internal override IPdfArrayProvider ArrayProvider { get { throw new System.NotSupportedException(); } }

        internal override bool IsItemsReadOnly { get { return false; } }
        private protected override bool IsItemsFixedSize { get { return false; } }
        private protected override bool IsItemsSynchronized { get { return false; } }
        private protected override object ItemsSyncRoot { get { return null; } }

        private protected override int ItemsVersion { get { throw new System.NotSupportedException(); } }
        private protected override int ItemCount { get { return EntriesCache.Count; } }

        #endregion

        /// <summary>
        /// Add new file specification with given <paramref name="fileSpecificationName"/> to the collection of files that are immediate children of this <see cref="PdfPortfolioFolder"/>.
        /// The file needs to be written on the disk.
        /// </summary>
        /// <param name="fileSpecificationName">A descriptive name for the file specification.</param>
        /// <returns>If successful, the method returns an instance of <see cref="PdfFileSpecification"/> of the added file specification; otherwise - <c>null</c>.</returns>
        public PdfFileSpecification AddEmpty(string fileSpecificationName) {
            // This throws if the folder is not in a portfolio, and it may add the root folder
            // first, so that the document holds the folder referenced by the key's folder ID.
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            var fileSpecification = PdfFileSpecification.Create(fileSpecificationName);
            fileSpecification.SetEmbeddedFile();

            // The key combines the file name and this folder's ID. This is what EntriesCache later
            // uses to assign the file to this folder.
            PdfString key = PdfEmbeddedFileSpecificationTree.CreateKey(fileSpecificationName, parentFolder.Id);
            parentFolder.Document.EmbeddedFiles.Add(key, fileSpecification);

            return fileSpecification;
        }

        /// <summary>
        /// Add new entry to this collection by embedding the file, located at <paramref name="filePath"/>, in the collection.
        /// </summary>
        /// <param name="filePath">Path to a file on the disk.</param>
        /// <returns>Newly added <see cref="PdfFileSpecification"/> or <c>null</c>, if a file was not embedded.</returns>
        public PdfFileSpecification Add(string filePath) {
            // This must run before the document's embedded files are read, because it throws for a
            // folder outside a portfolio.
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            var embeddedFiles = parentFolder.Document.EmbeddedFiles;
            // CreateEmbedded builds the key from this folder's ID and returns it through the out
            // parameter, so the file lands in this folder.
            PdfFileSpecification fileSpecification = PdfFileSpecification.CreateEmbedded(filePath, embeddedFiles, false, parentFolder.Id
                , out PdfString key);
            embeddedFiles.Add(key, fileSpecification);
            return fileSpecification;
        }

        #region Collection

        #region ConvertItem Related

        private protected override PdfFileSpecification ConvertItem(PdfBasicObject value) { throw new System.NotSupportedException(); }
        private protected override PdfBasicObject ConvertBackItem(PdfFileSpecification item) { throw new System.NotSupportedException(); }

        #endregion

        private protected override PdfFileSpecification GetItem(int index) { return EntriesCache[index].Value; }
        /// <summary>
        /// Order comes from the embedded-files tree, not from positions in this collection, so
        /// replacing an item by index is refused.
        /// </summary>
        private protected override void SetItem(int index, PdfFileSpecification item) { throw new System.NotSupportedException("Collection is ordered so index based set or insert operations are not supported."); }

        private protected override void AddItem(PdfFileSpecification item) {
            if (item == null) { throw new System.ArgumentNullException(nameof(item)); }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            var embeddedFiles = parentFolder.Document.EmbeddedFiles;
            // A file specification may be registered only once in the whole document, not just
            // once in this folder. The lookup is by value, so any key counts as a duplicate.
            if (embeddedFiles.TryGetKey(item, out _)) {
                throw new System.ArgumentException(Messages.Format("The PdfFileSpecification '{0}' is already in the PDF portfolio.", item.Name), nameof(item));
            }

            var entry = new KeyValuePair<PdfString, PdfFileSpecification>(PdfEmbeddedFileSpecificationTree.CreateKey(item.Name, parentFolder.Id), item);
            var entriesCache = EntriesCache;
            embeddedFiles.Add(entry);

            // Appending to the cache and then copying the tree's new version keeps the cache valid
            // without a full rescan. The cache must be read before the tree changes, so the
            // getter does not rebuild and append twice.
            entriesCache.Add(entry);
            embeddedFilesVersion = embeddedFiles.Version;
        }

        private protected override void InsertItem(int index, PdfFileSpecification item) {
            // Only appending at the end is allowed. For example, with 3 files, index 3 adds and
            // index 0 throws.
            if (index != EntriesCache.Count) { throw new System.NotSupportedException("Collection is ordered so index based set or insert operations are not supported."); }

            AddItem(item);
        }

        private protected override void RemoveItem(int index) {
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            var entriesCache = EntriesCache;
            var portfolio = parentFolder.Portfolio;

            var entry = entriesCache[index];
            // If the removed file is the one the portfolio opens initially, that reference is
            // cleared so it does not point at a missing key.
            if (entry.Key.Equals(portfolio.InitialFileName)) {
                portfolio.InitialFileName = null;
            }

            var embeddedFiles = parentFolder.Document.EmbeddedFiles;
            // The key from the cache identifies the entry in the tree, because the same file name
            // may exist in other folders under a different folder ID.
            embeddedFiles.Remove(entry.Key);

            entriesCache.RemoveAt(index);

            // The cached list was already updated by RemoveAt, so adopting the new version avoids
            // a needless rebuild.
            embeddedFilesVersion = embeddedFiles.Version;
        }

        private protected override bool RemoveElementItem(PdfFileSpecification item) {
            int index = IndexOfItem(item);
            if (index >= 0) {
                RemoveItem(index);
                return true;
            }
            return false;
        }

        private protected override void ClearItems() {
            var entriesCache = EntriesCache;
            // Clearing an empty collection returns before the portfolio check, so it does not
            // throw for a folder outside a portfolio.
            if (entriesCache.Count == 0) { return; }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            var portfolio = parentFolder.Portfolio;
            var fileName = portfolio.InitialFileName;
            // The initial file is cleared only when its key decodes to this folder's ID, because
            // files in other folders stay.
            if (fileName != null && PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(fileName) == parentFolder.Id) {
                portfolio.InitialFileName = null;
            }

            var embeddedFiles = parentFolder.Document.EmbeddedFiles;
            // Keys are removed one by one from the tree. The cache itself is cleared only
            // afterwards, so the loop indexes a list that is not changing.
            for (int i = 0; i < entriesCache.Count; i++) {
                embeddedFiles.Remove(entriesCache[i].Key);
            }

            entriesCache.Clear();
            embeddedFilesVersion = embeddedFiles.Version;
        }

        private protected override int IndexOfItem(PdfFileSpecification item) {
            var entriesCache = EntriesCache;
            for (int i = 0; i < entriesCache.Count; i++) {
                // Matching is by reference, so an equal but distinct file specification is not
                // found.
                if (ReferenceEquals(entriesCache[i].Value, item)) { return i; }
            }
            return -1;
        }

        private protected override bool ContainsItem(PdfFileSpecification item) { return IndexOfItem(item) >= 0; }

        private protected override void CopyItemsTo(PdfFileSpecification[] array, int arrayIndex) {
            var entriesCache = EntriesCache;
            PdfCollection.VerifyCopyToArray(array, arrayIndex, entriesCache.Count);

            for (int i = 0; i < entriesCache.Count; i++) {
                array[arrayIndex + i] = entriesCache[i].Value;
            }
        }

        /// <summary>
        /// Supports a simple iteration over a <see cref="PdfPortfolioFileCollection"/>.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfFileSpecification> {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            List<KeyValuePair<PdfString, PdfFileSpecification>>.Enumerator cacheEnumerator;

            internal Enumerator(List<KeyValuePair<PdfString, PdfFileSpecification>> cache) {
                cacheEnumerator = cache.GetEnumerator();
            }

            /// <summary>Returns an element of the collection at the current position of the iterator.</summary>
            public PdfFileSpecification Current { get { return cacheEnumerator.Current.Value; } }

            /// <summary>Advances the enumerator to the next element of the collection.</summary>
            /// <returns><c>true</c> if the enumerator was successfully advanced to the next element, <c>false</c>  if the enumerator has passed the end of the collection.</returns>
            public bool MoveNext() { return cacheEnumerator.MoveNext(); }

            /// <summary>Releases all resources used by the <see cref="Enumerator"/> object.</summary>
            public void Dispose() { cacheEnumerator.Dispose(); }

            #region IEnumerator - Object interface implementations

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object System.Collections.IEnumerator.Current { get { return this.cacheEnumerator.Current.Value; } }

            /// <summary>
            /// Reset is passed through to the list enumerator. The enumerator is a struct, so
            /// copies of it advance independently.
            /// </summary>
            void System.Collections.IEnumerator.Reset() { ((System.Collections.IEnumerator)cacheEnumerator).Reset(); }

            #endregion
        }

        #endregion

        #region GetEnumerator

        /// <summary>
        /// Returns an enumerator that iterates through the <see cref="PdfFileSpecification"/>s in this <see cref="PdfPortfolioFileCollection"/>.
        /// </summary>
        /// <returns>A <see cref="Enumerator"/> that can be used to iterate through the file specifications.</returns>
        public Enumerator GetEnumerator() {
            // This enumerates the cache list directly, so changing this collection during
            // enumeration invalidates the enumerator as List<T> does.
            return new Enumerator(EntriesCache);
        }

        private protected override IEnumerator<PdfFileSpecification> GetItemsEnumerator() {
            return GetEnumerator();
        }

        #endregion
    }
}
