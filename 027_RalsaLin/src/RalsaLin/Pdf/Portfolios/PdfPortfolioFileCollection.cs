/*
 * Presents the files of one portfolio folder as a list, while the files themselves live in the
 * document's embedded-files tree under keys that encode the folder id. EntriesCache filters the
 * tree down to this folder's entries and rebuilds only when the tree's version differs from
 * embeddedFilesVersion. Outside a portfolio the cache is emptied instead. AddItem, RemoveItem and
 * ClearItems change the tree, patch the cache to match, and then record the tree's new version, so
 * the next read skips a rebuild. Removals also clear the portfolio's initial file name when it
 * refers to a removed entry.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime;
using System.Runtime.CompilerServices;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
    internal sealed class PdfPortfolioFileCollection : PdfCollection<PdfFileSpecification>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfPortfolioFolder parentFolder;
        /// <summary>
        /// Tree entries belonging to parentFolder, in tree enumeration order; this collection's
        /// indexes are positions in this list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<KeyValuePair<PdfString, PdfFileSpecification>> entriesCache = new List<KeyValuePair<PdfString, PdfFileSpecification>>();
        /// <summary>
        /// Tree version that the cache was built or patched against; -1 marks the cache as not
        /// built.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int embeddedFilesVersion = -1;

        internal PdfPortfolioFileCollection(PdfPortfolioFolder parentFolder)
            : base(null)
        {
            this.parentFolder = parentFolder;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<KeyValuePair<PdfString, PdfFileSpecification>> EntriesCache
        {
            get
            {
                if (parentFolder.IsInPortfolio)
                {
                    PdfEmbeddedFileSpecificationTree eft = parentFolder.Document.EmbeddedFiles;
                    // For example, if a file is added through the tree directly, its version
                    // changes, so the next read refills the cache with every entry whose key maps
                    // to parentFolder.Id.
                    if (embeddedFilesVersion != eft.Version)
                    {
                        entriesCache.Clear();
                        Int32 parentId = parentFolder.Id;
                        foreach (var e in eft)
                        {
                            if (PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(e.Key) == parentId)
                                entriesCache.Add(e);
                        }
                        embeddedFilesVersion = eft.Version;
                    }
                }
                else
                {
                    // Outside a portfolio the folder lists no files, and resetting the version
                    // makes the cache rebuild once the folder is in one again.
                    entriesCache.Clear();
                    embeddedFilesVersion = -1;
                }
                return entriesCache;
            }
        }

        #region Abstract and virtual member implementations

        /// <summary>
        /// No single PDF object backs this collection, so Source is null and the array and provider
        /// members throw.
        /// </summary>
        internal override PdfBasicCollection Source
        {
            get { return null; }
        }

        internal override PdfArray Items
        {
            get { throw new NotSupportedException(); }
        }

        internal override IPdfDictionaryProvider DictionaryProvider
        {
            get { throw new NotSupportedException(); }
        }

        internal override IPdfArrayProvider ArrayProvider
        {
            get { throw new NotSupportedException(); }
        }

        internal override bool IsItemsReadOnly
        {
            get { return false; }
        }

        private protected override bool IsItemsFixedSize
        {
            get { return false; }
        }

        private protected override bool IsItemsSynchronized
        {
            get { return false; }
        }

        private protected override object ItemsSyncRoot
        {
            get { return null; }
        }

        /// <summary>
        /// The collection exposes no version of its own; staleness is tracked against the tree
        /// through embeddedFilesVersion.
        /// </summary>
        private protected override int ItemsVersion
        {
            get { throw new NotSupportedException(); }
        }

        private protected override int ItemCount
        {
            // Reading EntriesCache refreshes it first, so the count reflects the current tree.
            get { return EntriesCache.Count; }
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Adds a file specification with an empty embedded file, keyed by the given name and this
        /// folder's id.
        /// </summary>
        public PdfFileSpecification AddEmpty(String fileSpecificationName)
        {
            // The folder's portfolio check runs before anything is created.
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var fileSpecification = PdfFileSpecification.Create(fileSpecificationName);
            fileSpecification.SetEmbeddedFile();
            var key = PdfEmbeddedFileSpecificationTree.CreateKey(fileSpecificationName, parentFolder.Id);
            parentFolder.Document.EmbeddedFiles.Add(key, fileSpecification);
            return fileSpecification;
        }

        public PdfFileSpecification Add(String filePath)
        {
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var eft = parentFolder.Document.EmbeddedFiles;
            PdfFileSpecification fileSpecification;
            PdfString key;
            // CreateEmbedded builds the specification from filePath and returns this folder's tree
            // key through key.
            fileSpecification = PdfFileSpecification.CreateEmbedded(filePath, eft, false, parentFolder.Id, out key);
            // The cache is not patched here; if the tree's version changes, the next EntriesCache
            // read rebuilds it.
            eft.Add(key, fileSpecification);
            return fileSpecification;
        }

        #endregion

        private protected override PdfFileSpecification ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfFileSpecification item)
        {
            throw new NotSupportedException();
        }

        private protected override PdfFileSpecification GetItem(int index)
        {
            // There is no range check of its own: an index outside the cache makes the List
            // indexer throw ArgumentOutOfRangeException.
            var eC = EntriesCache;
            return eC[index].Value;
        }

        private protected override void SetItem(int index, PdfFileSpecification item)
        {
            throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
        }

        private protected override void AddItem(PdfFileSpecification item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var eft = parentFolder.Document.EmbeddedFiles;
            // A specification already present anywhere in the tree is rejected, not only one in
            // this folder.
            if (eft.TryGetKey(item, out _))
                throw new ArgumentException(Messages.Format("The PdfFileSpecification '{0}' is already in the PDF portfolio.", item.Name), nameof(item));

            var p = new KeyValuePair<PdfString, PdfFileSpecification>(PdfEmbeddedFileSpecificationTree.CreateKey(item.Name, parentFolder.Id), item);
            // The cache is read before the tree changes, so its getter does not rebuild it with
            // the new entry before it is appended.
            var eC = EntriesCache;
            eft.Add(p);
            eC.Add(p);
            // Recording the version after both adds marks the patched cache as current.
            embeddedFilesVersion = eft.Version;
        }

        private protected override void InsertItem(int index, PdfFileSpecification item)
        {
            // Only appending is allowed. For example, with 2 files, index 2 adds the item and
            // index 0 throws.
            if (index != EntriesCache.Count)
                throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
            AddItem(item);
        }

        private protected override void RemoveItem(int index)
        {
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var eC = EntriesCache;
            var portfolio = parentFolder.Portfolio;
            var e = eC[index];
            // If the removed key is the portfolio's initial file name, that setting is cleared so
            // it does not name a missing entry.
            if (e.Key.Equals(portfolio.InitialFileName))
                portfolio.InitialFileName = null;
            var eft = parentFolder.Document.EmbeddedFiles;
            // The tree is updated by key and the cache by index, then the version is recorded as
            // in AddItem.
            eft.Remove(e.Key);
            eC.RemoveAt(index);
            embeddedFilesVersion = eft.Version;
        }

        private protected override bool RemoveElementItem(PdfFileSpecification item)
        {
            int index = IndexOfItem(item);
            if (index >= 0)
            {
                RemoveItem(index);
                return true;
            }
            return false;
        }

        private protected override void ClearItems()
        {
            var eC = EntriesCache;
            // An empty folder returns before the portfolio check, so clearing it touches nothing.
            if (eC.Count == 0)
                return;
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var portfolio = parentFolder.Portfolio;
            var key = portfolio.InitialFileName;
            // The initial file name is cleared when its key maps to this folder, since every file
            // of this folder is about to be removed.
            if (key != null && PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(key) == parentFolder.Id)
                portfolio.InitialFileName = null;
            var eft = parentFolder.Document.EmbeddedFiles;
            // Keys are removed from the tree one at a time, and the cache is emptied only
            // afterwards because the loop still reads it.
            for (int i = 0; i < eC.Count; i++)
            {
                eft.Remove(eC[i].Key);
            }
            eC.Clear();
            embeddedFilesVersion = eft.Version;
        }

        private protected override int IndexOfItem(PdfFileSpecification item)
        {
            var eC = EntriesCache;
            for (int i = 0; i < eC.Count; i++)
            {
                // Compares each cached value with item using ==; the first match gives the index.
                if (eC[i].Value == item)
                    return i;
            }
            return -1;
        }

        private protected override bool ContainsItem(PdfFileSpecification item)
        {
            return IndexOfItem(item) >= 0;
        }

        private protected override void CopyItemsTo(PdfFileSpecification[] array, int arrayIndex)
        {
            var eC = EntriesCache;
            // Checks room for the cached count, then copies the values in cache order.
            VerifyCopyToArray(array, arrayIndex, eC.Count);
            for (int i = 0; i < eC.Count; i++)
            {
                array[arrayIndex + i] = eC[i].Value;
            }
        }

        #region Enumeration

        public Enumerator GetEnumerator()
        {
            // The enumerator walks the cache list itself. If that list changes later, through this
            // collection or through a rebuild on another read, MoveNext throws
            // InvalidOperationException, as List<T> enumerators do.
            return new Enumerator(EntriesCache);
        }

        private protected override IEnumerator<PdfFileSpecification> GetItemsEnumerator()
        {
            return GetEnumerator();
        }

        public struct Enumerator : IEnumerator<PdfFileSpecification>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private List<KeyValuePair<PdfString, PdfFileSpecification>>.Enumerator cacheEnumerator;

            internal Enumerator(List<KeyValuePair<PdfString, PdfFileSpecification>> cache)
            {
                cacheEnumerator = cache.GetEnumerator();
            }

            public PdfFileSpecification Current
            {
                get
                {
                    // Yields only the file specification of each cached pair; the keys are not
                    // exposed.
                    return cacheEnumerator.Current.Value;
                }
            }

            public bool MoveNext()
            {
                return cacheEnumerator.MoveNext();
            }

            public void Dispose()
            {
                cacheEnumerator.Dispose();
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
            {
                get { return Current; }
            }

            void IEnumerator.Reset()
            {
                ((IEnumerator)cacheEnumerator).Reset();
            }
        }

        #endregion
    }
}
