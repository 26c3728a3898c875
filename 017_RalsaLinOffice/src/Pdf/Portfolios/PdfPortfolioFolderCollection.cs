/*
 * Keeps the child folders of one portfolio folder as a singly linked chain stored in the folders
 * themselves. The parent's Child is the head, each folder's Next points onward, and each folder's
 * ParentEntry points back to the parent. Index-based reads and removals walk that chain from the
 * head, and inserts are accepted only at the end. A lazily computed count and a version number are
 * shared by the mutators and the struct enumerator, which stops once the version changes. Folders
 * can also be built from disk directories, embedding their files into the document's embedded file
 * tree under the new folder's id.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Portfolios
{
    internal sealed class PdfPortfolioFolderCollection : PdfCollection<PdfPortfolioFolder>
    {
        /// <summary>
        /// The folder whose children this collection lists. Its Child is the head of the chain, and
        /// every member's ParentEntry must refer to it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfPortfolioFolder parentFolder;

        /// <summary>
        /// Incremented by every insert, removal and clear. Enumerators compare it with the value
        /// they captured when created.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int version;
        /// <summary>
        /// Cached number of children, or -1 while unknown. CountCore fills it on first read by
        /// walking the chain.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int count = -1;

        /// <summary>
        /// Passes null to the base because members live in the folder chain rather than in a PDF
        /// array. The array-related overrides below return null or throw for the same reason.
        /// </summary>
        internal PdfPortfolioFolderCollection(PdfPortfolioFolder parentFolder)
            : base(null)
        {
            this.parentFolder = parentFolder;
        }


        #region Properties

        internal override PdfBasicCollection Source => null;

        internal override PdfArray Items => throw new NotSupportedException();

        internal override IPdfDictionaryProvider DictionaryProvider => throw new NotSupportedException();

        internal override IPdfArrayProvider ArrayProvider => throw new NotSupportedException();

        internal override bool IsItemsReadOnly => false;

        private protected override bool IsItemsFixedSize => false;

        private protected override bool IsItemsSynchronized => false;

        private protected override object ItemsSyncRoot => null;

        private protected override int ItemsVersion => version;

        private protected override int ItemCount => CountCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int CountCore
        {
            get
            {
                // Walks the chain to its end, because the enumerator's Index after the final,
                // failing MoveNext equals the number of folders. With three children the calls
                // leave Index at 0, 1 and 2, then at 3 when Next is null, so count becomes 3. With
                // no children the first call already leaves it at 0.
                if (count == -1)
                {
                    var enumerator = GetEnumerator();
                    while (enumerator.MoveNext())
                    {
                    }

                    count = enumerator.Index;
                }

                return count;
            }

            // The link helpers use this to shift the cached count by one, and ClearItems uses it
            // to reset the count to zero.
            set => count = value;
        }

        #endregion


        /// <summary>
        /// Creates a folder with no files under the given name and appends it as the last child.
        /// Its id comes from the root folder's GetNextFreeId. The verification call runs before
        /// Portfolio.RootFolder is read.
        /// </summary>
        public PdfPortfolioFolder AddEmpty(string portfolioFolderName)
        {
            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();
            var folder = PdfPortfolioFolder.Create(parentFolder.Portfolio.RootFolder.GetNextFreeId(),
                                                   portfolioFolderName);
            InsertItemCore(CountCore, folder);
            return folder;
        }

        /// <summary>
        /// Mirrors a directory from disk into the portfolio and returns the folder created for
        /// folderPath itself. An empty string is rejected with ArgumentNullException, the same as
        /// null.
        /// </summary>
        public PdfPortfolioFolder Add(string folderPath, bool recursive = true)
        {
            if (string.IsNullOrEmpty(folderPath))
            {
                throw new ArgumentNullException(nameof(folderPath), "Argument cannot be null or empty.");
            }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            // DirectoryInfo.Exists returns false rather than throwing for invalid or unreadable
            // paths, so all of those cases end in the same ArgumentException.
            var folderInfo = new DirectoryInfo(folderPath);
            if (!folderInfo.Exists)
            {
                throw new ArgumentException(
                    Messages.Format(
                        "The folder with path '{0}' either doesn't exist or an error occured while trying to determine if the specified folder exists. This can occur in situations that raise exceptions such as passing a folder path with invalid characters or too many characters, a failing or missing disk, or if the caller does not have permission to read the folder.",
                        folderPath), nameof(folderPath));
            }

            var embeddedFiles = parentFolder.Document.EmbeddedFiles;
            var rootFolder = parentFolder.Portfolio.RootFolder;

            // Breadth-first walk in which each queue entry pairs the portfolio folder that
            // receives a new child with the directory that child mirrors. The first entry targets
            // this collection's parent, so the first folder created is the one for folderPath.
            if (recursive)
            {
                PdfPortfolioFolder firstAddedFolder = null;

                var queue = new Queue<KeyValuePair<PdfPortfolioFolder, DirectoryInfo>>();
                queue.Enqueue(new KeyValuePair<PdfPortfolioFolder, DirectoryInfo>(parentFolder, folderInfo));

                while (queue.Count > 0)
                {
                    var folderKeyValue = queue.Dequeue();
                    // Calls the three-argument Add on the target folder's Folders collection. That
                    // appends the new folder there and embeds the directory's own files under the
                    // fresh id.
                    var folder = folderKeyValue.Key.Folders.Add(rootFolder.GetNextFreeId(),
                                                                folderKeyValue.Value,
                                                                embeddedFiles);
                    if (firstAddedFolder == null)
                    {
                        firstAddedFolder = folder;
                    }

                    // Subdirectories are queued under the folder just created, so every directory
                    // at one depth is created before any deeper one.
                    var directories = folderKeyValue.Value.GetDirectories();
                    for (var i = 0; i < directories.Length; i++)
                    {
                        queue.Enqueue(new KeyValuePair<PdfPortfolioFolder, DirectoryInfo>(folder, directories[i]));
                    }
                }

                return firstAddedFolder;
            }

            // Without recursion, only the top directory and the files directly inside it are
            // added, and its subdirectories are ignored.
            return Add(rootFolder.GetNextFreeId(),
                       folderInfo,
                       embeddedFiles);
        }

        /// <summary>
        /// Appends one folder named after the directory and copies the directory's creation and
        /// last-write times onto it. It then embeds each file lying directly in that directory.
        /// Each file's key in the embedded file tree is built from the file name and folderId.
        /// </summary>
        private PdfPortfolioFolder Add(int folderId, DirectoryInfo directoryInfo, PdfEmbeddedFileSpecificationTree embeddedFiles)
        {
            var folder = PdfPortfolioFolder.Create(folderId, directoryInfo.Name);
            InsertItemCore(CountCore, folder);
            folder.CreationDate = directoryInfo.CreationTime;
            folder.ModificationDate = directoryInfo.LastWriteTime;
            foreach (var fileInfo in directoryInfo.GetFiles())
            {
                embeddedFiles.Add(
                    PdfEmbeddedFileSpecificationTree.CreateKey(fileInfo.Name, folderId),
                    PdfFileSpecification.CreateEmbedded(fileInfo));
            }

            return folder;
        }

        /// <summary>
        /// Members are not stored as PDF objects, so conversion to and from them is not supported.
        /// </summary>
        private protected override PdfPortfolioFolder ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfPortfolioFolder item)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Validates the index, then walks the chain from the head until the enumerator's Index
        /// reaches it, so the cost grows with the index.
        /// </summary>
        private protected override PdfPortfolioFolder GetItem(int index)
        {
            if (index < 0 || index >= CountCore)
            {
                throw new ArgumentOutOfRangeException(nameof(index),
                                                      index,
                                                      Messages.ArgumentOutOfRange(0,
                                                                                  CountCore - 1));
            }

            var enumerator = GetEnumerator();
            while (enumerator.MoveNext())
            {
                if (enumerator.Index.Equals(index))
                {
                    return enumerator.Current;
                }
            }

            return null;
        }

        private protected override void SetItem(int index, PdfPortfolioFolder item)
        {
            throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
        }

        /// <summary>
        /// Only appending is allowed, so index must equal the current count. A folder whose
        /// IsInPortfolio is true is rejected with ArgumentException.
        /// </summary>
        private protected override void InsertItem(int index, PdfPortfolioFolder item)
        {
            if (item == null)
            {
                throw new ArgumentNullException(nameof(item));
            }

            if (index != CountCore)
            {
                throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
            }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            if (item.IsInPortfolio)
            {
                throw new ArgumentException(
                    Messages.Format("The PdfPortfolioFolder '{0}' is already in the PDF portfolio.",
                                    item.Name), nameof(item));
            }

            InsertItemCore(index, item);
        }

        /// <summary>
        /// Index 0 becomes the new head. Any other position is linked after the folder at index -
        /// 1, found by walking the chain, because a singly linked chain needs the predecessor to
        /// splice in.
        /// </summary>
        private void InsertItemCore(int index, PdfPortfolioFolder item)
        {
            if (index == 0)
            {
                InsertFirst(item);
            }
            else
            {
                InsertAfter(item, GetItem(index - 1));
            }
        }

        /// <summary>
        /// After validation, the folder's files are handled through
        /// RemoveFilesAndResetInitialFileNameIfNeeded(true) while it is still linked, and then it
        /// is unlinked. The head goes through RemoveFirst and any other position through its
        /// predecessor; removing index 2 looks up index 1 and points its Next past the removed
        /// folder.
        /// </summary>
        private protected override void RemoveItem(int index)
        {
            if (index < 0 || index >= CountCore)
            {
                throw new ArgumentOutOfRangeException(nameof(index),
                                                      index,
                                                      Messages.ArgumentOutOfRange(0,
                                                                                  CountCore - 1));
            }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            GetItem(index).RemoveFilesAndResetInitialFileNameIfNeeded(true);
            if (index == 0)
            {
                RemoveFirst();
            } else
            {
                RemoveAfter(GetItem(index - 1));
            }
        }

        /// <summary>
        /// Returns false without changes when the folder belongs to another parent or to none. A
        /// member is unlinked as the head if the parent's Child is that exact object, and otherwise
        /// after the folder returned by item.GetPrevious().
        /// </summary>
        private protected override bool RemoveElementItem(PdfPortfolioFolder item)
        {
            if (item == null)
            {
                throw new ArgumentNullException(nameof(item));
            }

            if (item.ParentEntry != parentFolder)
            {
                return false;
            }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            item.RemoveFilesAndResetInitialFileNameIfNeeded(true);
            if (ReferenceEquals(parentFolder.Child, item))
            {
                RemoveFirst();
            }
            else
            {
                RemoveAfter(item.GetPrevious());
            }

            return true;
        }

        /// <summary>
        /// Detaches every child by clearing its Next and ParentEntry, so ContainsItem reports false
        /// for them afterwards. It then empties the chain and sets the cached count to zero. File
        /// handling runs once on the parent, passing false, rather than once per child.
        /// </summary>
        private protected override void ClearItems()
        {
            if (CountCore == 0)
            {
                return;
            }

            parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

            parentFolder.RemoveFilesAndResetInitialFileNameIfNeeded(false);

            var child = parentFolder.Child;
            while (child != null)
            {
                // Next is saved before it is cleared; otherwise the walk would stop after the
                // first child.
                var next = child.Next;
                child.Next = null;
                child.ParentEntry = null;
                child = next;
            }

            parentFolder.Child = null;

            CountCore = 0;
            version++;
        }

        /// <summary>
        /// ContainsItem checks ParentEntry first, so a folder from another parent gets -1 without a
        /// walk. Members are then matched by reference.
        /// </summary>
        private protected override int IndexOfItem(PdfPortfolioFolder item)
        {
            if (!ContainsItem(item))
            {
                return -1;
            }

            var enumerator = new Enumerator(this);
            while (enumerator.MoveNext())
            {
                if (ReferenceEquals(enumerator.Current, item))
                {
                    return enumerator.Index;
                }
            }

            return -1;
        }

        /// <summary>
        /// Membership is decided by the folder's ParentEntry alone, in constant time, instead of by
        /// searching the chain.
        /// </summary>
        private protected override bool ContainsItem(PdfPortfolioFolder item)
        {
            if (item == null)
            {
                throw new ArgumentNullException(nameof(item));
            }

            return ReferenceEquals(item.ParentEntry, parentFolder);
        }

        private protected override void CopyItemsTo(PdfPortfolioFolder[] array, int arrayIndex)
        {
            VerifyCopyToArray(array, arrayIndex, CountCore);

            var enumerator = new Enumerator(this);
            while (enumerator.MoveNext())
            {
                // Each folder is written at arrayIndex plus its position in the chain.
                array[arrayIndex + enumerator.Index] = enumerator.Current;
            }
        }

        /// <summary>
        /// Returns the struct enumerator directly so that foreach over this type avoids boxing.
        /// GetItemsEnumerator hands out the same enumerator through the interface.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        private protected override IEnumerator<PdfPortfolioFolder> GetItemsEnumerator()
        {
            return GetEnumerator();
        }


        #region Item Manipulation Methods

        /// <summary>
        /// Makes item the head and links the old head after it. Every caller reads CountCore before
        /// this point, so the increment adjusts an already cached count rather than recounting a
        /// chain that now includes item.
        /// </summary>
        private void InsertFirst(PdfPortfolioFolder item)
        {
            var next = parentFolder.Child;
            parentFolder.Child = item;
            item.Next = next;
            item.ParentEntry = parentFolder;
            CountCore++;
            version++;
        }

        /// <summary>
        /// Splices item between previousItem and its old Next. previousItem must be a current
        /// member.
        /// </summary>
        private void InsertAfter(PdfPortfolioFolder item, PdfPortfolioFolder previousItem)
        {
            var next = previousItem.Next;
            previousItem.Next = item;
            item.Next = next;
            item.ParentEntry = parentFolder;
            CountCore++;
            version++;
        }

        /// <summary>
        /// Requires a non-empty chain. The removed head is fully detached, so it no longer counts
        /// as a member.
        /// </summary>
        private void RemoveFirst()
        {
            var item = parentFolder.Child;
            parentFolder.Child = item.Next;
            item.Next = null;
            item.ParentEntry = null;
            CountCore--;
            version++;
        }

        /// <summary>
        /// Unlinks the folder after previousItem, which must have a Next. previousItem takes over
        /// the removed folder's old Next.
        /// </summary>
        private void RemoveAfter(PdfPortfolioFolder previousItem)
        {
            var item = previousItem.Next;
            previousItem.Next = item.Next;
            item.Next = null;
            item.ParentEntry = null;
            CountCore--;
            version++;
        }

        #endregion


        /// <summary>
        /// Walks the chain through Next links. It stores the collection's version at creation, and
        /// MoveNext and Reset throw once any insert, removal or clear has changed it.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfPortfolioFolder>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfPortfolioFolderCollection collection;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int version;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int index;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfPortfolioFolder current;

            internal Enumerator(PdfPortfolioFolderCollection collection)
            {
                this.collection = collection;
                version = collection.version;

                index = -1;
                current = null;
            }


            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal int Index => index;

            public PdfPortfolioFolder Current => current;

            /// <summary>
            /// Has three states: before the start (index -1, current null) it loads the head, on a
            /// folder it steps to Next, and past the end (current null, index not -1) it returns
            /// false and leaves index alone. Index rises on each successful step and once more on
            /// the step that runs off the end, which is the value CountCore reads as the count.
            /// </summary>
            public bool MoveNext()
            {
                if (version != collection.version)
                {
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");
                }

                if (current == null)
                {
                    if (index == -1)
                    {
                        current = collection.parentFolder.Child;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    current = current.Next;
                }

                index++;
                return current != null;
            }

            public void Dispose() {}


            #region Explicit IEnumerator Implementation

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
            {
                get
                {
                    // An index equal to Count means the enumerator has stepped past the last
                    // folder.
                    if (index == -1 || index == collection.Count)
                    {
                        throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
                    }

                    return Current;
                }
            }

            void IEnumerator.Reset()
            {
                if (version != collection.version)
                {
                    throw new InvalidOperationException("The collection was modified after the enumerator was created.");
                }

                index = -1;
                current = null;
            }

            #endregion
        }
    }
}
