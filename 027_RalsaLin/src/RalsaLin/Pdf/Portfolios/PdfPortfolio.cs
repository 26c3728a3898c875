/*
 * Wraps a portfolio dictionary and exposes its entries as typed properties that read and write the
 * dictionary on each access. The helper objects for fields, colors and sort levels are the
 * exception: each is created lazily, then kept, and holds a reference back to this portfolio. A
 * static constructor registers a factory that can attach this wrapper to a dictionary, and the
 * private constructor links the dictionary and the wrapper both ways. The root folder can live
 * detached, outside the dictionary, until AddRootFolderIfNeeded writes it into the Folders entry.
 * The view layout is stored either as a View name alone or as View C plus an indirect Navigator
 * dictionary. Split direction and split position share one Split dictionary, which is created on
 * the first set and removed once it is empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
    /// <summary>
    /// Represents a PDF portfolio. A portfolio is a collection of PDF files (<see cref="PdfFileSpecification"/>) that form an integrated whole.
    /// </summary>
    /// <threadsafety static="true" instance="false"/>
    internal sealed class PdfPortfolio : PdfObject
    {
        #region PdfString D
        /// <summary>
        /// The D entry holds a string that serves as the key of the initial file in the document's
        /// EmbeddedFiles; InitialFileName and InitialFile read and write it.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.String, FlattenCondition.Portfolio, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        #endregion

        #region PdfName View
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo ViewEntryInfo = new PdfDictionaryEntryInfo("View", PdfValueTypes.Name, FlattenCondition.Portfolio, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// The Navigator entry holds a dictionary, and ViewTypes reads it before it looks at View.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo NavigatorEntryInfo = new PdfDictionaryEntryInfo("Navigator", PdfValueTypes.Dictionary, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfDictionary Folders
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo FoldersEntryInfo = new PdfDictionaryEntryInfo("Folders", PdfValueTypes.Dictionary, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfDictionary Split
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SplitEntryInfo = new PdfDictionaryEntryInfo("Split", PdfValueTypes.Dictionary, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        /// <summary>
        /// Layout is a key inside the Navigator dictionary, not in the portfolio dictionary, and it
        /// can hold either a single name or an array of names.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo NavigatorLayoutEntryInfo = new PdfDictionaryEntryInfo("Layout", PdfValueTypes.Name | PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Required);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SplitDirectionEntryInfo = new PdfDictionaryEntryInfo("Direction", PdfValueTypes.Name, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SplitPositionEntryInfo = new PdfDictionaryEntryInfo("Position", PdfValueTypes.Number, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfName C
        /// <summary>
        /// This name is written to View whenever the layout is kept in Navigator, that is, whenever
        /// it is not a single Details, Tile or Hidden.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfName CName = PdfName.Intern("C");
        #endregion

        /// <summary>
        /// This is the backing dictionary, and every property except the lazily created helpers
        /// reads it or writes it directly.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;
        /// <summary>
        /// This root folder was created while the Folders entry was absent, and it is returned
        /// again on later reads so callers keep getting the same object until it is written into
        /// the dictionary.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfPortfolioFolder detachedRootFolder;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfPortfolioFieldDictionary fields;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfPortfolioColors colors;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfPortfolioSortLevelCollection sortLevels;

        #region Constructors/Finalizers
        /// <summary>
        /// Registers the factory that attaches a <see cref="PdfPortfolio"/> to its dictionary.
        /// </summary>
        static PdfPortfolio()
        {
            // The factory is registered once, when the type is initialized, so PdfBasicCollection
            // can build a PdfPortfolio for a dictionary.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfPortfolio(dictionary)));
        }

        private PdfPortfolio(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // This two-way link lets code that holds only the dictionary reach this wrapper
            // through AttachedObject.
            this.dictionary.AttachedObject = this;
        }

        internal static PdfPortfolio Create()
        {
            // A new portfolio gets an indirect dictionary and has its Folders entry written at
            // once, so Create never leaves the root folder detached.
            return new PdfPortfolio(PdfDictionary.CreateIndirect()) { RootFolder = PdfPortfolioFolder.CreateRoot() };
        }
        #endregion

        #region Properties
        internal override PdfBasicCollection Source => this.dictionary;
        internal override PdfDictionary Dictionary => this.dictionary;
        /// <summary>
        /// The document is found through the dictionary's Root, so it is null while the dictionary
        /// is not under a root.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfDocument Document => (PdfDocument)this.dictionary.Root?.AttachedObject;

        #region Folders
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfPortfolioFolder RootFolder
        {
            get
            {
                // The result is null only when Folders is absent; if the entry exists, its
                // dictionary's attached folder is fetched or created.
                var folder = ((PdfDictionary)this.dictionary[FoldersEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolioFolder>();
                if (folder is null)
                {
                    if (this.detachedRootFolder is null)
                    {
                        // The new root is kept out of the dictionary, so reading RootFolder does
                        // not add a Folders entry.
                        folder = PdfPortfolioFolder.CreateRoot();
                        // The new folder's indirect object is bound to the portfolio's document;
                        // nothing is bound while the portfolio has none.
                        this.dictionary.VerifyOrSetTopmostIndirectDescendantsParent(folder.Dictionary.IndirectParent);
                        this.detachedRootFolder = folder;
                    }
                    return this.detachedRootFolder;
                }
                else
                {
                    // Once a Folders entry exists, any detached root is dropped, so a stale folder
                    // can't be returned later.
                    this.detachedRootFolder = null;
                    return folder;
                }
            }
            private set
            {
                // The folder's dictionary is stored through AsSettable(false), and a null value
                // stores null.
                this.dictionary[FoldersEntryInfo] = value?.Dictionary.AsSettable(false);
            }
        }

        /// <summary>
        /// This commits a detached root into Folders; if RootFolder already comes from the entry,
        /// the reference check fails and nothing changes.
        /// </summary>
        internal void AddRootFolderIfNeeded()
        {
            var rootFolder = this.RootFolder;
            if (ReferenceEquals(rootFolder, this.detachedRootFolder))
            {
                this.RootFolder = rootFolder;
                this.detachedRootFolder = null;
            }
        }
        #endregion
        #region Fields
        /// <summary>
        /// Gets a dictionary of fields for use in the PDF portfolio.
        /// </summary>
        public PdfPortfolioFieldDictionary Fields => this.fields ?? (this.fields = new PdfPortfolioFieldDictionary(this));
        #endregion

        #region InitialFile
        /// <summary>
        /// This is the raw D string; InitialFile maps it to and from a file specification.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] internal PdfString InitialFileName { get => (PdfString)this.dictionary[DEntryInfo]; set => this.dictionary[DEntryInfo] = value; }

        /// <summary>
        /// Gets or sets the initial file that is selected when the PDF portfolio is opened.
        /// </summary>
        public PdfFileSpecification InitialFile
        {
            get
            {
                var initialFileName = this.InitialFileName;
                // Null is returned when D is missing, when there is no document, or when the name
                // is not a key in EmbeddedFiles.
                if (initialFileName is null) return null;
                var document = this.Document;
                if (document is null) return null;
                return document.EmbeddedFiles.TryGetValue(initialFileName, out var initialFile) ? initialFile : null;
            }
            set
            {
                PdfString initialFileName = null;
                if (value is not null)
                {
                    var document = this.Document;
                    // The reverse lookup finds the key under which the value is embedded; an
                    // existing document that lacks the file causes an ArgumentException.
                    if (document is not null && !document.EmbeddedFiles.TryGetKey(value, out initialFileName))
                        throw new ArgumentException(Messages.Format("The PdfFileSpecification '{0}' is not in the PDF portfolio.", value.Name), nameof(value));
                }
                // With no document, or with a null value, initialFileName stays null, so D is
                // assigned null instead of a name.
                this.InitialFileName = initialFileName;
            }
        }
        #endregion

        #region ViewType
        /// <summary>
        /// Gets or sets the view type when the PDF portfolio is opened.
        /// </summary>
        public PdfPortfolioViewType ViewType
        {
            // The getter returns the first element of ViewTypes, and the setter replaces the whole
            // list with a single element.
            get => this.ViewTypes[0];
            set => this.ViewTypes = new[] { value };
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfPortfolioViewType[] ViewTypes
        {
            get
            {
                // A Navigator entry takes precedence over View; if Navigator is not a dictionary,
                // the code falls through to View.
                if (this.dictionary.TryGetValue(NavigatorEntryInfo.Key, out var navigator))
                {
                    if (navigator.Direct is PdfDictionary navigatorDictionary)
                    {
                        switch (navigatorDictionary[NavigatorLayoutEntryInfo.Key].Direct)
                        {
                            case PdfName layout:
                                // A name that PdfEnum does not recognize becomes the enum's
                                // default value, and in the array case each element is mapped the
                                // same way.
                                return new[] { PdfEnum.GetEnum<PdfPortfolioViewType>(layout).GetValueOrDefault() };
                            case PdfArray layouts:
                                var result = new PdfPortfolioViewType[layouts.Count];
                                for (var index = 0; index < layouts.Count; index++)
                                    result[index] = PdfEnum.GetEnum<PdfPortfolioViewType>(layouts[index].Direct as PdfName).GetValueOrDefault();
                                return result;
                            default:
                                // When Layout is missing or is neither a name nor an array, one
                                // element with the default value is returned.
                                return new PdfPortfolioViewType[1]; // Unrecognized entry
                        }
                    }
                }
                // When there is no usable Navigator, View is read, and a missing or unknown name
                // yields Details.
                return new[] { PdfEnum.GetEnum<PdfPortfolioViewType>((PdfName)this.dictionary[ViewEntryInfo]) ?? PdfPortfolioViewType.Details };
            }
            set
            {
                // Default values and duplicates are dropped while first-occurrence order is kept,
                // so [Tile, Tile, default] becomes [Tile].
                var distinctValues = value?.Where(item => item != default).Distinct().ToArray();
                // Null, an empty result, or a lone Details removes both entries, because Details
                // is what the getter returns when neither entry is present.
                if (distinctValues is null || distinctValues.Length == 0 || (distinctValues.Length == 1 && distinctValues[0] == PdfPortfolioViewType.Details))
                {
                    this.dictionary.Remove(ViewEntryInfo.Key);
                    this.dictionary.Remove(NavigatorEntryInfo.Key);
                }
                else
                {
                    // A lone Tile or Hidden needs only the View name, and any earlier Navigator is
                    // removed so it can't override View on the next read.
                    if (distinctValues.Length == 1 && (distinctValues[0] == PdfPortfolioViewType.Tile || distinctValues[0] == PdfPortfolioViewType.Hidden))
                    {
                        this.dictionary[ViewEntryInfo] = PdfEnum.GetName(distinctValues[0]);
                        this.dictionary.Remove(NavigatorEntryInfo.Key);
                    }
                    else
                    {
                        // Any other single value, and any list of several values, is stored as
                        // View C plus a Navigator dictionary; for example, [Details, Tile]
                        // produces a two-element Layout array.
                        this.dictionary[ViewEntryInfo] = CName;
                        PdfDictionary navigatorSource = PdfDictionary.Create(capacity: 1);
                        if (distinctValues.Length == 1)
                            navigatorSource.Add(NavigatorLayoutEntryInfo.Key, PdfEnum.GetName(distinctValues[0]));
                        else
                        {
                            PdfArray layoutSource = PdfArray.Create(capacity: distinctValues.Length);
                            for (var index = 0; index < distinctValues.Length; index++)
                                layoutSource.Add(PdfEnum.GetName(distinctValues[index]));
                            navigatorSource.Add(NavigatorLayoutEntryInfo.Key, layoutSource);
                        }
                        // The navigator dictionary is wrapped in an indirect object before it is
                        // stored.
                        this.dictionary[NavigatorEntryInfo] = PdfIndirectObject.Create(navigatorSource);
                    }
                }
            }
        }
        #endregion

        #region Colors
        /// <summary>
        /// Gets a value containing three colors supplied to the navigator.
        /// </summary>
        /// <remarks>
        /// These colors can be used, but are not required to be used, by the reader's user interface when displaying the PDF portfolio's files.
        /// </remarks>
        public PdfPortfolioColors Colors => this.colors ?? (this.colors = new PdfPortfolioColors(this));
        #endregion

        #region SortLevels
        /// <summary>
        /// Gets a collection of sort levels associated with the PDF portfolio.
        /// </summary>
        public PdfPortfolioSortLevelCollection SortLevels => this.sortLevels ?? (this.sortLevels = new PdfPortfolioSortLevelCollection(this));
        #endregion
        #region Files
        /// <summary>
        /// Gets a collection of files in the PDF portfolio.
        /// </summary>
        public PdfPortfolioFileCollection Files => this.RootFolder.Files;
        #endregion
        #region Folders
        /// <summary>
        /// Gets a collection of folders in the PDF portfolio.
        /// </summary>
        public PdfPortfolioFolderCollection Folders => this.RootFolder.Folders;
        #endregion
        #region Split
        /// <summary>
        /// Gets or sets the split direction in the navigator.
        /// </summary>
        public PdfPortfolioSplitDirection? SplitDirection
        {
            // The getter returns null when Split is absent, when Direction is absent, or when the
            // name is not recognized.
            get => PdfEnum.GetEnum<PdfPortfolioSplitDirection>((PdfName)((PdfDictionary)this.dictionary[SplitEntryInfo])?[SplitDirectionEntryInfo]);
            set
            {
                var splitSource = (PdfDictionary)this.dictionary[SplitEntryInfo];
                if (value is null)
                {
                    // Split is removed only when Direction was actually removed and nothing is
                    // left, so a Split that still holds Position survives.
                    if (splitSource is null)
                        return;
                    else if (splitSource.Remove(SplitDirectionEntryInfo.Key) && splitSource.Count == 0)
                        this.dictionary.Remove(SplitEntryInfo.Key);
                }
                else
                {
                    // Split is created with room for one entry on the first non-null set of either
                    // the direction or the position.
                    if (splitSource is null)
                        this.dictionary[SplitEntryInfo] = splitSource = PdfDictionary.Create(capacity: 1);
                    splitSource[SplitDirectionEntryInfo] = PdfEnum.GetName(value.Value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the split position in the navigator.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">The value specified for a set operation is less than 0 or greater than 100.</exception>
        public double? SplitPosition
        {
            // The getter returns null when either Split or Position is missing.
            get => ((PdfNumber)((PdfDictionary)this.dictionary[SplitEntryInfo])?[SplitPositionEntryInfo])?.Value;
            set
            {
                var splitSource = (PdfDictionary)this.dictionary[SplitEntryInfo];
                if (value is null)
                {
                    if (splitSource is null)
                        return;
                    else if (splitSource.Remove(SplitPositionEntryInfo.Key) && splitSource.Count == 0)
                        this.dictionary.Remove(SplitEntryInfo.Key);
                }
                else
                {
                    // The range is inclusive, so 0 and 100 are accepted and 100.5 throws before
                    // any dictionary is created.
                    if (value < 0 || value > 100)
                        throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 100));

                    if (splitSource is null)
                        this.dictionary[SplitEntryInfo] = splitSource = PdfDictionary.Create(capacity: 1);
                    splitSource[SplitPositionEntryInfo] = PdfNumber.Create(value.Value);
                }
            }
        }
        #endregion
        #endregion
    }
}
