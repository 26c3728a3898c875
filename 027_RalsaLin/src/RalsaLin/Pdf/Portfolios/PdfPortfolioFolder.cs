/*
 * Wraps a PDF dictionary as one folder of a PDF 2.0 portfolio and exposes its entries as typed
 * properties. Folders form a tree stored as links: each folder points to its parent, its first
 * child and its next sibling. The root folder has number 0 and an empty name, and is hidden from
 * the public Parent property. Helper methods walk these links breadth-first to find a folder by
 * number, or to gather a subtree's numbers and delete the embedded files whose keys carry one of
 * them. New folder numbers come from free ranges kept in the Free entry of the folder that hands
 * them out.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
    /// <summary>
    /// Represents a folder in the portfolio.
    /// </summary>
    internal sealed class PdfPortfolioFolder : PdfObject
    {
        /// <summary>
        /// Each descriptor gives the key, value type and options that the dictionary indexer uses.
        /// ID and Name are required. Parent, Child and Next are indirect dictionary links that
        /// build the folder tree.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IDEntryInfo =
            new PdfDictionaryEntryInfo("ID", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo =
            new PdfDictionaryEntryInfo("Name", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ParentEntryInfo =
            new PdfDictionaryEntryInfo("Parent", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ChildEntryInfo =
            new PdfDictionaryEntryInfo("Child", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NextEntryInfo =
            new PdfDictionaryEntryInfo("Next", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DescEntryInfo =
            new PdfDictionaryEntryInfo("Desc", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreationDateEntryInfo =
            new PdfDictionaryEntryInfo("CreationDate", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ModDateEntryInfo =
            new PdfDictionaryEntryInfo("ModDate", PdfValueTypes.String, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ThumbEntryInfo =
            new PdfDictionaryEntryInfo("Thumb", PdfValueTypes.Stream, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FreeEntryInfo =
            new PdfDictionaryEntryInfo("Free", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// The wrappers for field values, files and subfolders are created on first access and then
        /// cached in these fields.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPortfolioFieldValueDictionary portfolioFieldValues;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPortfolioFileCollection files;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPortfolioFolderCollection folders;

        internal override PdfBasicCollection Source => this.dictionary;
        internal override PdfDictionary Dictionary => this.dictionary;

        internal static PdfPortfolioFolder Create(int id, string name)
        {
            // The new folder starts with no Parent, Child or Next links. Name goes through its
            // setter, so a null or empty name throws here.
            var folder = new PdfPortfolioFolder(PdfDictionary.CreateIndirect());
            folder.Id=id;
            folder.Name = name;
            return folder;
        }

        internal static PdfPortfolioFolder CreateRoot()
        {
            var folder = new PdfPortfolioFolder(PdfDictionary.CreateIndirect());
            folder.Id = 0;
            // The root's empty name is written straight into the dictionary because the Name
            // setter rejects empty strings.
            folder.dictionary[NameEntryInfo] = PdfString.EmptyLiteral;
            return folder;
        }

        static PdfPortfolioFolder()
        {
            // Registers a factory so that a dictionary reached through a Parent, Child or Next
            // link can be wrapped as a PdfPortfolioFolder by GetOrCreateAttachedObject.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfPortfolioFolder(dictionary)));
        }

        private PdfPortfolioFolder(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Links the dictionary back to this wrapper, so that later lookups through the same
            // dictionary can find this instance. The reference comparisons in this class compare
            // such wrappers.
            this.dictionary.AttachedObject = this;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document => (PdfDocument)(this.dictionary.Root?.AttachedObject);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolio Portfolio => this.Document?.Portfolio;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsInPortfolio
        {
            get
            {
                // Climbs ParentEntry links to the top folder. The folder counts as in the
                // portfolio only if that top folder is the portfolio's root folder instance. With
                // no document or portfolio, RootFolder is null and the result is false.
                var portfolioFolder = this;
                while (portfolioFolder.ParentEntry is PdfPortfolioFolder parentFolder)
                    portfolioFolder = parentFolder;
                return (object)portfolioFolder == (object)Portfolio?.RootFolder;
            }
        }

        internal void VerifyIsInPortfolioAndAddRootFolderIfNeeded()
        {
            // The throw comes before the portfolio is touched, so a detached folder never reaches
            // AddRootFolderIfNeeded.
            if (!this.IsInPortfolio)
                throw new NotSupportedException(Messages.Format("The PdfPortfolioFolder '{0}' is not in the PDF portfolio.", this.Name));
            this.Portfolio.AddRootFolderIfNeeded();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsRootFolder => (object)Portfolio?.RootFolder == (object)this;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Id
        {
            // The getter casts ID to an integer. The setter is private, so only Create and
            // CreateRoot assign numbers.
            get => ((PdfInteger)this.dictionary[IDEntryInfo]).Value;
            private set => this.dictionary[IDEntryInfo] = PdfInteger.Create(value);
        }

        public string Name
        {
            get => this.dictionary[NameEntryInfo].ToString();
            set
            {
                if (string.IsNullOrEmpty(value))
                    throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty.");
                this.dictionary[NameEntryInfo] = PdfString.Create(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder ParentEntry
        {
            // Unlike Parent below, ParentEntry also returns the root folder.
            get => ((PdfDictionary)this.dictionary[ParentEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>();
            set => this.dictionary[ParentEntryInfo] = value?.dictionary.AsSettable(false);
        }

        public PdfPortfolioFolder Parent
        {
            get
            {
                // Top-level folders report null here. The root folder is their ParentEntry, but it
                // is not exposed as a parent.
                var parent = this.ParentEntry;
                if (parent != null && parent.IsRootFolder)
                    parent = null;
                return parent;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder Child
        {
            // Child holds only the first subfolder. The other subfolders are reached from it
            // through Next.
            get => ((PdfDictionary)this.dictionary[ChildEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>();
            set => this.dictionary[ChildEntryInfo] = value?.dictionary.AsSettable(false);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder Next
        {
            get => ((PdfDictionary)this.dictionary[NextEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>();
            set => this.dictionary[NextEntryInfo] = value?.dictionary.AsSettable(false);
        }

        internal PdfPortfolioFolder GetPrevious()
        {
            // Finds the sibling whose Next points at this folder by walking the parent's child
            // chain from the first child. Returns null when there is no parent, when this folder
            // is the first child, or when it is not found in the chain.
            var parent = this.ParentEntry;
            if (parent == null)
                return null;
            var folder = parent.Child;
            if ((object)folder == (object)this)
                return null;
            while (folder != null)
            {
                var next = folder.Next;
                if ((object)next == (object)this)
                    return folder;
                folder = next;
            }
            return null;
        }

        public PdfPortfolioFieldValueDictionary PortfolioFieldValues =>
            this.portfolioFieldValues ?? (this.portfolioFieldValues = new PdfPortfolioFieldValueDictionary(dictionary));

        public string Description
        {
            get => this.dictionary[DescEntryInfo]?.ToString();
            set => this.dictionary[DescEntryInfo] = PdfString.CreateOrNull(value);
        }

        public DateTimeOffset? CreationDate
        {
            // Dates are stored as PDF strings and converted by PdfStringHelper in both directions.
            get => PdfStringHelper.ToDate((PdfString)this.dictionary[CreationDateEntryInfo]);
            set => this.dictionary[CreationDateEntryInfo] = PdfStringHelper.ToPdfString(value);
        }

        public DateTimeOffset? ModificationDate
        {
            get => PdfStringHelper.ToDate((PdfString)this.dictionary[ModDateEntryInfo]);
            set => this.dictionary[ModDateEntryInfo] = PdfStringHelper.ToPdfString(value);
        }

        public PdfImage Thumbnail
        {
            get => ((PdfStream)this.dictionary[ThumbEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
            set => this.dictionary[ThumbEntryInfo] = value?.Dictionary.Stream;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfIntegerCollection Free
        {
            // Free holds integer pairs. GetNextFreeId reads each pair as an inclusive range of
            // unused folder numbers.
            get => ((PdfArray)this.dictionary[FreeEntryInfo])?.GetOrCreateAttachedObject<PdfIntegerCollection>();
            set => this.dictionary[FreeEntryInfo] = value?.Items.AsSettable(true);
        }

        public PdfPortfolioFileCollection Files => this.files ?? (this.files = new PdfPortfolioFileCollection(this));

        public PdfPortfolioFolderCollection Folders => this.folders ?? (this.folders = new PdfPortfolioFolderCollection(this));

        public override string ToString() => this.Name + " (ID = " + this.Id + ")";

        internal PdfPortfolioFolder GetFolderFromId(int folderId)
        {
            // Breadth-first search: each dequeued folder is followed along its Next chain, and
            // every folder's first child is queued to visit its chain later. The chain starting at
            // this folder also includes its following siblings and their subtrees, so a match may
            // lie outside this folder's own subtree. Returns null if no folder has the number.
            var folders = new Queue<PdfPortfolioFolder>();
            folders.Enqueue(this);
            while (folders.Count > 0)
            {
                for (var folder = folders.Dequeue(); folder != null; folder = folder.Next)
                {
                    if (folder.Id == folderId)
                        return folder;
                    var child = folder.Child;
                    if (child != null)
                        folders.Enqueue(child);
                }
            }
            return null;
        }

        internal void RemoveFilesAndResetInitialFileNameIfNeeded(bool deletionMode = true)
        {
            // Collects the numbers of this folder and all folders below it, in the same order as
            // GetFolderFromId, but without this folder's following siblings.
            var folderIds = new List<int>();
            var folders = new Queue<PdfPortfolioFolder>();
            folders.Enqueue(this);
            while (folders.Count > 0)
            {
                // The Next step is cut only for this folder. Its own siblings are skipped, while
                // the sibling chains of its descendants are followed in full.
                for (var folder = folders.Dequeue(); folder != null; folder = ReferenceEquals(folder, this) ? null : folder.Next)
                {
                    folderIds.Add(folder.Id);
                    var child = folder.Child;
                    if (child != null)
                        folders.Enqueue(child);
                }
            }
            // Index 0 always holds this folder's number, since it was added first. Without
            // deletion mode, only files in the descendants are removed.
            if(!deletionMode)
                folderIds.RemoveAt(0);
            // The array is sorted to satisfy the precondition of the call to BinarySearch in the for loop
            folderIds.Sort();
            var keys = new List<PdfString>();
            var portfolio = this.Document.EmbeddedFiles;
            // Matching keys are collected first and removed in a second loop, so the collection is
            // not changed while it is being enumerated.
            foreach (var kvp in portfolio)
            {
                var key = kvp.Key;
                if (folderIds.BinarySearch(PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(key)) >= 0)
                    keys.Add(key);
            }
            for (var i = 0; i < keys.Count; i++)
                portfolio.Remove(keys[i]);
            var pdfPortfolio = this.Portfolio;
            var initialFileName = pdfPortfolio.InitialFileName;
            // Clears InitialFileName when its key's folder number belongs to the set of folders
            // whose files were just removed.
            if (initialFileName != null && folderIds.BinarySearch(PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(initialFileName)) >= 0)
                pdfPortfolio.InitialFileName = null;
        }

        internal int GetNextFreeId()
        {
            // Takes the lowest number of the first free range. Example: with no Free entry, the
            // result is 1 and Free becomes [2, int.MaxValue - 1]; the next call returns 2 and
            // stores [3, int.MaxValue - 1].
            int result;
            var array = this.Free;
            if (array != null && array.Count > 0)
            {
                var freeFrom = array[0];
                var freeTo = array[1];
                result = freeFrom++;
                // The range is not used up yet, so only its start moves forward.
                if (freeFrom <= freeTo)
                {
                    array[0] = freeFrom;
                }
                else
                {
                    // The range is used up, so the pair is dropped. Index 1 is removed before
                    // index 0 so that the second index stays valid. If no range is left, a new one
                    // starts at the next number. Example: [5, 5] returns 5 and becomes [6,
                    // int.MaxValue - 1]; [5, 5, 9, 10] returns 5 and becomes [9, 10].
                    array.RemoveAt(1);
                    array.RemoveAt(0);
                    if (array.Count == 0)
                    {
                        array.Add(freeFrom);
                        array.Add(int.MaxValue - 1);
                    }
                }
            }
            else
            {
                result = 1;
                if (array == null)
                    array = new PdfIntegerCollection(PdfArray.Create(2), null);
                array.Add(2);
                array.Add(int.MaxValue - 1);
                this.Free = array;
            }
            return result;
        }
    }
}
