using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Portfolios
{
    /// <summary>A collection of files in a wrapper PDF document.</summary>
    /// <remarks>As of PDF version 1.7, conforming readers are expected to provide special support for collections (as this class does) in which each component file works in the same way as if it were a separate PDF file.</remarks>
    internal sealed class PdfPortfolio
        : PdfObject
    {
        /// <summary>Gets the entry info of the D entry of the root collection dictionary.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            DEntryInfo = new PdfDictionaryEntryInfo(
            "D", PdfValueTypes.String, 379, PdfVersion.PDF_1_0
            );

        /// <summary>Gets the entry info for the View entry of the root collection dictionary.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            ViewEntryInfo = new PdfDictionaryEntryInfo(
            "View", PdfValueTypes.Name, 379, PdfVersion.PDF_1_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            NavigatorEntryInfo = new PdfDictionaryEntryInfo(
            "Navigator", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            FoldersEntryInfo = new PdfDictionaryEntryInfo(
            "Folders", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            SplitEntryInfo = new PdfDictionaryEntryInfo(
            "Split", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            NavigatorLayoutEntryInfo = new PdfDictionaryEntryInfo(
            "Layout", PdfValueTypes.Name | PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Required
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            SplitDirectionEntryInfo = new PdfDictionaryEntryInfo(
            "Direction", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo
            SplitPositionEntryInfo = new PdfDictionaryEntryInfo(
            "Position", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfName CName = PdfName.Intern("C");
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPortfolioFolder detachedRootFolder;

        /// <summary>Gets the dictionary that contains the document collection.</summary>
        internal override PdfBasicCollection Source
        { get { return this.dictionary; } }

        /// <summary>Gets the dictionary that contains the document collection.</summary>
        internal override PdfDictionary Dictionary
        { get { return this.dictionary; } }

        /// <summary>Initializes a new instance.</summary>
        /// <returns>A new instance.</returns>
        internal static PdfPortfolio Create()
        { return new PdfPortfolio(PdfDictionary.CreateIndirect()) { RootFolder = PdfPortfolioFolder.CreateRoot() }; }

        /// <summary>Initializes all static members of this class.</summary>
        static PdfPortfolio()
        {
            // Registering the factory lets a collection dictionary read from a file be wrapped in
            // a PdfPortfolio on demand.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfPortfolio(dictionary)));
        }

        /// <summary>Initializes a new instance with the specified content dictionary.</summary>
        /// <param name="dictionary">An indirect dictionary object that represents the content of this instance.</param>
        private PdfPortfolio(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // The back-link makes later lookups on this dictionary return this same instance.
            this.dictionary.AttachedObject = this;
        }

        /// <summary>Gets the document this portfolio belongs to.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDocument Document
        {
            get
            {
                PdfDictionary catalog = this.dictionary.Root;
                // This is null when the dictionary has no catalog root or the catalog has no
                // attached document.
                return (PdfDocument)catalog?.AttachedObject;
            }
        }

        /// <summary>Gets the root folder object.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder RootFolder
        {
            get
            {
                {
                    // When a Folders dictionary is stored, its attached folder is returned and any
                    // detached root folder is dropped.
                    var folders = (PdfDictionary)this.dictionary[FoldersEntryInfo];
                    PdfPortfolioFolder retValue = folders?.GetOrCreateAttachedObject<PdfPortfolioFolder>();
                    if (retValue == null)
                    {
                        // The detached root is created once and reused, so later reads return the
                        // same folder until it is added to the document.
                        if (this.detachedRootFolder == null)
                        {
                            retValue = PdfPortfolioFolder.CreateRoot();
                            // The new folder's indirect object is bound to the portfolio's document
                            // before it is remembered; nothing is bound while the portfolio has none.
                            this.dictionary.VerifyOrSetTopmostIndirectDescendantsParent(retValue.Dictionary.IndirectParent);
                            this.detachedRootFolder = retValue;
                        }
                        return this.detachedRootFolder;
                    }
                    this.detachedRootFolder = null;
                    return retValue;
                }
            }
            private set
            {
                // Passing null removes the Folders entry; otherwise the folder's own dictionary is
                // stored.
                this.dictionary[FoldersEntryInfo] = value != null ? value.Dictionary.AsSettable(false) : null;
            }
        }

        /// <summary>Adds the detached root folder to the folder dictionary (if needed).</summary>
        internal void AddRootFolderIfNeeded()
        {
            PdfPortfolioFolder rootFolder = this.RootFolder;
            // Only a folder that was created detached gets written; a folder already read from
            // Folders is left as it is.
            if (rootFolder == this.detachedRootFolder)
            {
                // Going through the setter stores the folder dictionary under Folders.
                this.RootFolder = rootFolder; // Adding to the document.
                this.detachedRootFolder = null;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPortfolioFieldDictionary fields;
        /// <summary>Gets a ordered list of document-wide named fields that exist independent of the component files in the document.</summary>
        public PdfPortfolioFieldDictionary Fields
        {
            get { return this.fields ?? (this.fields = new PdfPortfolioFieldDictionary(this)); }
        }

        /// <summary>Gets/sets the name of the embedded file specification that shall be presented to the user when the document collection is first displayed.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfString InitialFileName
        {
            get { return (PdfString)this.dictionary[DEntryInfo]; }
            set { this.dictionary[DEntryInfo] = value; }
        }

        /// <summary>Gets/sets the embedded file specification that shall be presented to the user when the document collection is first displayed.</summary>
        public PdfFileSpecification InitialFile
        {
            get
            {
                PdfString initialFileName = this.InitialFileName;
                if (initialFileName == null)
                    return null;
                PdfDocument document = this.Document;
                if (document == null)
                    return null;
                PdfFileSpecification retValue;
                // A stored name that is not in EmbeddedFiles reads as null instead of throwing.
                if (!document.EmbeddedFiles.TryGetValue(initialFileName, out retValue))
                    return null;
                return retValue;
            }
            set
            {
                PdfString initialFileName = null;
                if (value != null)
                {
                    PdfDocument document = this.Document;
                    // Without an owning document the name cannot be looked up, so initialFileName
                    // stays null and D is cleared.
                    if (document != null && !document.EmbeddedFiles.TryGetKey(value, out initialFileName))
                        throw new ArgumentException(
                            Messages.Format("The PdfFileSpecification '{0}' is not in the PDF portfolio.", value.Name),
                            nameof(value)
                            );
                }
                this.InitialFileName = initialFileName;
            }
        }

        /// <summary>Gets/sets the type of the view to display when the document collection is first displayed.</summary>
        public PdfPortfolioViewType ViewType
        {
            get
            {
                //NOTE: This is the first value of 'ViewTypes':It's up to consumer to select the right one.
                return this.ViewTypes[0];
            }
            set
            {
                // A single value follows the same storage rules as ViewTypes, so Details clears
                // the entries.
                this.ViewTypes = new[] { value };
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfPortfolioViewType[] ViewTypes
        {
            get
            {
                PdfBasicObject entry;
                if (this.dictionary.TryGetValue(NavigatorEntryInfo.Key, out entry))
                {
                    var navigator = entry.Direct as PdfDictionary;
                    if (navigator != null)
                    {
                        // Layout is a required entry, so it is read without a presence check; it
                        // may be a single name or an array of names.
                        var layout = navigator[NavigatorLayoutEntryInfo.Key].Direct;
                        var layoutName = layout as PdfName;
                        if (layoutName == null)
                        {
                            var layoutArray = layout as PdfArray;
                            if (layoutArray != null)
                            {
                                var retValue = new PdfPortfolioViewType[layoutArray.Count];
                                for (int index = 0; index < layoutArray.Count; index++)
                                {
                                    // Array items that are not names, or are unknown names, become
                                    // the default view type instead of failing the read.
                                    retValue[index] = PdfEnum.GetEnum<PdfPortfolioViewType>(layoutArray[index].Direct as PdfName) ?? default(PdfPortfolioViewType);
                                }
                                return retValue;
                            }
                        }
                        else
                            return new[] { PdfEnum.GetEnum<PdfPortfolioViewType>(layoutName) ?? default(PdfPortfolioViewType) };

                        // A Layout that is neither a name nor an array still yields one element,
                        // so ViewType can always index [0].
                        return new PdfPortfolioViewType[1];
                    }
                }
                // With no Navigator dictionary the View name decides the single view type, and a
                // missing or unknown View name reads as Details.
                return new[] { PdfEnum.GetEnum<PdfPortfolioViewType>((PdfName)this.dictionary[ViewEntryInfo]) ?? PdfPortfolioViewType.Details };
            }
            set
            {
                // None entries and duplicates are dropped before storing, so {Tile, None, Tile} is
                // written the same as {Tile}.
                var viewTypes = value?.Where(item => item != PdfPortfolioViewType.None).Distinct().ToArray();
                if (viewTypes == null ||
                    viewTypes.Length == 0 ||
                    viewTypes.Length == 1 && viewTypes[0] == PdfPortfolioViewType.Details)
                {
                    // Details is the default, so both View and Navigator are removed rather than
                    // written; an empty or null array lands here too.
                    this.dictionary.Remove(ViewEntryInfo.Key);
                    this.dictionary.Remove(NavigatorEntryInfo.Key);
                    return;
                }

                // Tile and Hidden alone can be written as a plain View name without any Navigator
                // dictionary.
                if (viewTypes.Length == 1 &&
                    (viewTypes[0] == PdfPortfolioViewType.Tile || viewTypes[0] == PdfPortfolioViewType.Hidden)
                    )
                {
                    this.dictionary[ViewEntryInfo] = PdfEnum.GetName(viewTypes[0]);
                    this.dictionary.Remove(NavigatorEntryInfo.Key);
                    return;
                }
                // Any other choice, or several view types, marks the view as custom with C and
                // lists the layouts in Navigator.
                this.dictionary[ViewEntryInfo] = CName;
                var navigator = PdfDictionary.Create(1);
                if (viewTypes.Length == 1)
                    navigator.Add(NavigatorLayoutEntryInfo.Key, PdfEnum.GetName(viewTypes[0]));
                else
                {
                    var viewTypeArray = PdfArray.Create(viewTypes.Length);
                    for (int index = 0; index < viewTypes.Length; index++)
                    {
                        viewTypeArray.Add(PdfEnum.GetName(viewTypes[index]));
                    }
                    navigator.Add(NavigatorLayoutEntryInfo.Key, viewTypeArray);
                }
                // The Navigator dictionary is stored through a new indirect object, not inline in
                // the collection dictionary.
                this.dictionary[NavigatorEntryInfo] = PdfIndirectObject.Create(navigator);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPortfolioColors colors;
        /// <summary>Gets the colors used when displaying the portfolio.</summary>
        public PdfPortfolioColors Colors
        {
            get { return this.colors ?? (this.colors = new PdfPortfolioColors(this)); }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfPortfolioSortLevelCollection sortLevels;
        /// <summary>Gets the sorting levels.</summary>
        public PdfPortfolioSortLevelCollection SortLevels
        {
            get { return this.sortLevels ?? (this.sortLevels = new PdfPortfolioSortLevelCollection(this)); }
        }

        /// <summary>Gets the collection of files in this instance.</summary>
        public PdfPortfolioFileCollection Files
        { get { return this.RootFolder.Files; } }

        /// <summary>Gets the collection of folders in this instance.</summary>
        public PdfPortfolioFolderCollection Folders
        { get { return this.RootFolder.Folders; } }

        /// <summary>Gets/sets the direction of the rectangle splitting the view.</summary>
        public PdfPortfolioSplitDirection? SplitDirection
        {
            get
            {
                var split = (PdfDictionary)this.dictionary[SplitEntryInfo];
                return PdfEnum.GetEnum<PdfPortfolioSplitDirection>((PdfName)split?[SplitDirectionEntryInfo]);
            }
            set
            {
                PdfDictionary split = (PdfDictionary)this.dictionary[SplitEntryInfo];
                if (!value.HasValue)
                {
                    // The Split dictionary is removed once its last entry is gone, so no empty
                    // dictionary remains.
                    if (split != null &&
                        split.Remove(SplitDirectionEntryInfo.Key) && split.Count == 0)
                        this.dictionary.Remove(SplitEntryInfo.Key);
                }
                else
                {
                    if (split == null)
                    {
                        this.dictionary[SplitEntryInfo] = split = PdfDictionary.Create(1);
                    }
                    split[SplitDirectionEntryInfo] = PdfEnum.GetName(value.GetValueOrDefault());
                }
            }
        }

        /// <summary>Gets/sets the percentage for the splitting rectangle.</summary>
        public double? SplitPosition
        {
            get
            {
                var split = (PdfDictionary)this.dictionary[SplitEntryInfo];
                return ((PdfNumber)split?[SplitPositionEntryInfo])?.Value;
            }
            set
            {
                var split = (PdfDictionary)this.dictionary[SplitEntryInfo];
                if (!value.HasValue)
                {
                    if (split != null &&
                        split.Remove(SplitPositionEntryInfo.Key) && split.Count == 0)
                        this.dictionary.Remove(SplitEntryInfo.Key);
                }
                else
                {
                    // The position is a percentage, so values from 0 to 100 inclusive are
                    // accepted; 50 splits the view in half.
                    if (value < 0 || value > 100)
                        throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 100));
                    if (split == null)
                    {
                        this.dictionary[SplitEntryInfo] = split = PdfDictionary.Create(1);
                    }
                    // Creating the Split dictionary lazily keeps it absent until a direction or
                    // position is set.
                    split[SplitPositionEntryInfo] = PdfNumber.Create(value.GetValueOrDefault());
                }
            }
        }
    }
}
