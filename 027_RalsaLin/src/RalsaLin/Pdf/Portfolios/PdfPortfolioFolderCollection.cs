using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios {

  /// <summary>
  /// Folders form a singly linked list hanging off the parent folder's Child, chained through Next,
  /// so index-based access walks the chain and costs linear time.
  /// </summary>
  internal sealed class PdfPortfolioFolderCollection : PdfCollection<PdfPortfolioFolder?> {

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfPortfolioFolder parentFolder;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int count = -1, version;

    internal PdfPortfolioFolderCollection(PdfPortfolioFolder parentFolder) : base(null) {
      this.parentFolder = parentFolder;
    }

    /// <inheritdoc/>
    internal override PdfBasicCollection? Source => null;

    /// <inheritdoc/>
    internal override PdfArray Items => throw new NotSupportedException();

    /// <inheritdoc/>
    internal override IPdfDictionaryProvider DictionaryProvider => throw new NotSupportedException();

    /// <inheritdoc/>
    internal override IPdfArrayProvider ArrayProvider => throw new NotSupportedException();

    /// <inheritdoc/>
    internal override bool IsItemsReadOnly => false;
    /// <inheritdoc/>
    private protected override bool IsItemsFixedSize => false;
    /// <inheritdoc/>
    private protected override bool IsItemsSynchronized => false;
    /// <inheritdoc/>
    private protected override object ItemsSyncRoot => null!;
    /// <inheritdoc/>
    private protected override int ItemsVersion => this.version;
    /// <inheritdoc/>
    private protected override int ItemCount => CountCore;

    /// <summary>
    /// The lazy count is filled by running an enumerator to the end, where Index equals the number
    /// of items: with three folders MoveNext succeeds at indexes 0, 1 and 2 and then fails with
    /// Index at 3.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int CountCore {
      get {
        if (this.count == -1) {
          var enumerator = GetEnumerator();
          while (enumerator.MoveNext()) { }
          this.count = enumerator.Index;
        }
        return this.count;
      }
      set {
        this.count = value;
      }
    }

    /// <summary>
    /// Creates a portfolio folder with the given portfolio folder name and adds it to the folder.
    /// </summary>
    /// <param name="portfolioFolderName">The portfolio folder name.<br/>
    /// The portfolio folder name cannot be <see langword="null"/> or consist solely of space characters.
    /// </param>
    /// <returns>The PDF portfolio folder.</returns>
    /// <exception cref="ArgumentNullException">
    /// <paramref name="portfolioFolderName"/> is <see langword="null"/>, empty or
    /// consists solely of space characters.
    /// </exception>
    /// <example>
    /// <code language="c#" source="..\..\Snippets.cs" region="PdfPortfolioFolderCollection_AddEmptyFolder"/>
    /// </example>
    public PdfPortfolioFolder AddEmpty(string portfolioFolderName) {

      // This check runs before GetNextFreeId because the root folder it may create is what hands
      // out folder ids.
      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      var folder = PdfPortfolioFolder.Create(this.parentFolder.Portfolio!.RootFolder!.GetNextFreeId(), portfolioFolderName);
      // Inserting at CountCore appends, the only position InsertItem accepts from callers.
      InsertItemCore(CountCore, folder);

      return folder;
    }

    /// <summary>
    /// Reads the contents of the given folder and all of its subfolders and adds them to the folder.
    /// </summary>
    /// <param name="folderPath">The path to the folder whose contents are to be added to the PDF portfolio.</param>
    /// <param name="recursive">If <see langword="true"/> the subfolders will be also added as well as the nested subfolder clusters.
    /// <br/>If <see langword="false"/> only the files of the specified folder are added.</param>
    /// <returns>The PDF portfolio folder created from the definitions of the specified directory.</returns>
    /// <exception cref="ArgumentNullException">
    /// <paramref name="folderPath"/> is <see langword="null"/>, empty.
    /// </exception>
    /// <exception cref="ArgumentException">
    /// The folder specified with <paramref name="folderPath"/> either doesn't exist or an error occured while
    /// trying to determine if the specified folder exists.
    /// <br/>This can occur in situations that raise exceptions such as passing a folder path with invalid characters or too
    /// many characters, a failing or missing disk, or if the caller does not have permission to read the folder.
    /// </exception>
    public PdfPortfolioFolder Add(string folderPath, bool recursive = true) {

      if (string.IsNullOrEmpty(folderPath)) {
        throw new ArgumentNullException(nameof(folderPath), "Argument cannot be null or empty.");
      }

      // The root folder must exist before it is read below to hand out ids for every created
      // folder.
      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      var directoryInfo = new DirectoryInfo(folderPath);
      if (!directoryInfo.Exists) {
        throw new ArgumentException(Messages.Format("The folder with path '{0}' either doesn't exist or an error " +
                                                    "occured while trying to determine if the specified folder exists." +
                                                    " This can occur in situations that raise exceptions such as " +
                                                    "passing a folder path with invalid characters or too many characters, " +
                                                    "a failing or missing disk, or if the caller does not have permission to read the folder.",
                                                    folderPath), nameof(folderPath));
      }

      var embeddedFiles = this.parentFolder.Document!.EmbeddedFiles;
      var rootFolder = this.parentFolder.Portfolio!.RootFolder!;

      // A breadth-first walk of the directory tree: each queued pair holds the portfolio folder
      // that receives the directory's folder and files, so the parent folder is always created
      // before its subdirectories are queued under it.
      if (recursive) {

        PdfPortfolioFolder? topFolder = null;
        var candidates = new Queue<KeyValuePair<PdfPortfolioFolder, DirectoryInfo>>();
        candidates.Enqueue(new KeyValuePair<PdfPortfolioFolder, DirectoryInfo>(this.parentFolder, directoryInfo));

        while (candidates.Count > 0) {
          var candidatePair = candidates.Dequeue();
          var newFolder = candidatePair.Key.Folders.Add(rootFolder.GetNextFreeId(), candidatePair.Value, embeddedFiles);
          // The first folder created is the one for folderPath itself, which is the one returned.
          if (topFolder == null) {
            topFolder = newFolder;
          }

          var subDirectories = candidatePair.Value.GetDirectories();
          for (int a = 0; a < subDirectories.Length; ++a) {
            candidates.Enqueue(new KeyValuePair<PdfPortfolioFolder, DirectoryInfo>(newFolder, subDirectories[a]));
          }
        }

        return topFolder!;
      }

      // Without recursion only the files directly inside folderPath are embedded, in one new
      // folder.
      return Add(rootFolder.GetNextFreeId(), directoryInfo, embeddedFiles);
    }

    /// <summary>
    /// Adds a portfolio folder with the content of the given folder to the PDF portfolio.
    /// </summary>
    /// <param name="folderId">The unique (per portfolio) identification number of the new portfolio folder.</param>
    /// <param name="directoryInfo">The path to the folder whose contents are to be added to the PDF portfolio.</param>
    /// <param name="embeddedFiles">The embedded files to which the added files will be added.</param>
    /// <returns>The PDF portfolio folder created from the definitions of the specified directory.</returns>
    private PdfPortfolioFolder Add(int folderId, DirectoryInfo directoryInfo, PdfEmbeddedFileSpecificationTree embeddedFiles) {

      // The folder is linked into the list before its dates are set and its files embedded, so an
      // error while reading or embedding a file leaves the folder and the files already added in
      // place.
      PdfPortfolioFolder portfolioFolder = PdfPortfolioFolder.Create(folderId, directoryInfo.Name);
      InsertItemCore(CountCore, portfolioFolder);
      portfolioFolder.CreationDate = directoryInfo.CreationTime;
      portfolioFolder.ModificationDate = directoryInfo.LastWriteTime;

      var files = directoryInfo.GetFiles();
      for (int a = 0; a < files.Length; ++a) {
        var file = files[a];
        // Each embedded file is keyed by its name and the folder id, which is how a file ends up
        // belonging to this portfolio folder.
        embeddedFiles.Add(PdfEmbeddedFileSpecificationTree.CreateKey(file.Name, folderId),
                          PdfFileSpecification.CreateEmbedded(file));
      }

      return portfolioFolder;
    }
    /// <inheritdoc/>
    private protected override PdfPortfolioFolder ConvertItem(PdfBasicObject value) => throw new NotSupportedException();
    /// <inheritdoc/>
    private protected override PdfBasicObject ConvertBackItem(PdfPortfolioFolder? item) => throw new NotSupportedException();
    /// <inheritdoc/>
    private protected override PdfPortfolioFolder GetItem(int index) {
      // Every lookup walks the list from the start, so a loop over indexes costs quadratic time.
      if (index < 0 || index >= CountCore) {
        throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));
      }

      var enumerator = GetEnumerator();
      while (enumerator.MoveNext()) {
        if (enumerator.Index == index) {
          return enumerator.Current;
        }
      }

      // This is reached only if the list is shorter than the cached count.
      return null!;
    }
    /// <inheritdoc/>
    private protected override void SetItem(int index, PdfPortfolioFolder item)
      => throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
    /// <inheritdoc/>
    private protected override void InsertItem(int index, PdfPortfolioFolder item) {
      if (item == null) {
        throw new ArgumentNullException(nameof(item));
      }
      // Only appending is allowed; any index other than the current count is refused.
      if (index != CountCore) {
        throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
      }

      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      // A folder already linked somewhere in the portfolio must be removed first, otherwise its
      // Next link would be overwritten and its old list cut off.
      if (item.IsInPortfolio) {
        throw new ArgumentException(Messages.Format("The PdfPortfolioFolder '{0}' is already in the PDF portfolio.",
                                                    item.Name), nameof(item));
      }

      InsertItemCore(index, item);
    }

    private void InsertItemCore(int index, PdfPortfolioFolder item) {
      // The first position has no predecessor, so the parent's Child link is changed instead.
      if (index == 0 ) {
        InsertFirst(item);
      }
      else {
        InsertAfter(item, GetItem(index - 1));
      }
    }
    /// <inheritdoc/>
    private protected override void RemoveItem(int index) {
      if (index < 0 || index >= CountCore) {
        throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));
      }

      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      // The folder's files are dealt with while it is still linked, before it leaves the list.
      GetItem(index).RemoveFilesAndResetInitialFileNameIfNeeded(deletionMode: true);

      if (index == 0) {
        RemoveFirst();
      }
      else {
        // Unlinking needs the predecessor, which is found by walking the list again.
        RemoveAfter(GetItem(index - 1));
      }
    }
    /// <inheritdoc/>
    private protected override bool RemoveElementItem(PdfPortfolioFolder? item) {

      if (item == null) {
        throw new ArgumentNullException(nameof(item));
      }
      // Only a direct child of this parent belongs to this collection; any other folder is left
      // alone and false is returned.
      if (item.ParentEntry != this.parentFolder) {
        return false;
      }

      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      item.RemoveFilesAndResetInitialFileNameIfNeeded(deletionMode: true);
      if (this.parentFolder.Child == item) {
        RemoveFirst();
      }
      else {
        // GetPrevious is used because the list only links forward.
        RemoveAfter(item.GetPrevious());
      }
      return true;
    }
    /// <inheritdoc/>
    private protected override void ClearItems() {

      if (CountCore == 0) {
        return;
      }

      this.parentFolder.VerifyIsInPortfolioAndAddRootFolderIfNeeded();

      // Files are handled once from the parent, with deletionMode false, rather than folder by
      // folder as in RemoveItem.
      this.parentFolder.RemoveFilesAndResetInitialFileNameIfNeeded(deletionMode: false);

      // Each former child's Next and ParentEntry are cleared, so it can be inserted again without
      // InsertItem seeing it as already in the portfolio.
      var current = this.parentFolder.Child;
      while (current != null) {
        var next = current!.Next;
        current.Next = null;
        current.ParentEntry = null;
        current = next;
      }
      this.parentFolder.Child = null;
      // The count is set to zero directly.
      CountCore = 0;
      this.version++;
    }
    /// <inheritdoc/>
    private protected override int IndexOfItem(PdfPortfolioFolder? item) {
      // The parent check comes first, so a folder of another parent returns -1 without walking the
      // list.
      if (!ContainsItem(item)) {
        return -1;
      }

      var enumerator = new Enumerator(this);
      while (enumerator.MoveNext()) {
        if (enumerator.Current == item) {
          return enumerator.Index;
        }
      }
      return -1;
    }
    /// <inheritdoc/>
    private protected override bool ContainsItem(PdfPortfolioFolder? item) {
      if (item == null) {
        throw new ArgumentNullException(nameof(item));
      }

      return item.ParentEntry == this.parentFolder;
    }
    /// <inheritdoc/>
    private protected override void CopyItemsTo(PdfPortfolioFolder[] array, int arrayIndex) {
      PdfCollection.VerifyCopyToArray(array, arrayIndex, CountCore);

      var enumerator = new Enumerator(this);
      while (enumerator.MoveNext()) {

        array[arrayIndex + enumerator.Index] = enumerator.Current;
      }
    }
    /// <summary>
    /// Returns an enumerator that iterates through a <see cref="PdfPortfolioFolderCollection"/>.
    /// </summary>
    /// <returns>An enumerator for the <see cref="PdfPortfolioFolderCollection"/>.</returns>
    public Enumerator GetEnumerator() => new Enumerator(this);
    /// <inheritdoc/>
    private protected override IEnumerator<PdfPortfolioFolder> GetItemsEnumerator() => GetEnumerator();

    /// <summary>
    /// Every link change also changes the count and version, so any live enumerator fails on its
    /// next MoveNext.
    /// </summary>
    private void InsertFirst(PdfPortfolioFolder item) {

      var previousFirst = this.parentFolder.Child;

      this.parentFolder.Child = item;
      // previousFirst may be null when the list is empty, making item the only element.
      item.Next = previousFirst;
      item.ParentEntry = this.parentFolder;
      CountCore += 1;
      ++this.version;
    }

    private void InsertAfter(PdfPortfolioFolder item, PdfPortfolioFolder previousItem) {

      var next = previousItem.Next;

      previousItem.Next = item;
      item.Next = next;
      item.ParentEntry = this.parentFolder;
      CountCore += 1;
      ++this.version;
    }

    private void RemoveFirst() {

      var first = this.parentFolder.Child;

      this.parentFolder.Child = first!.Next;
      first.Next = null;
      first.ParentEntry = null;
      CountCore -= 1;
      ++this.version;
    }

    private void RemoveAfter(PdfPortfolioFolder previousItem) {

      var after = previousItem.Next;

      // previousItem must have a successor; the caller's index check makes sure of that.
      previousItem.Next = after!.Next;
      after.Next = null;
      after.ParentEntry = null;
      CountCore -= 1;
      ++this.version;
    }

    #region Nested types

    /// <summary>
    /// Enumerates the elements of a <see cref="PdfPortfolioFolderCollection"/>.
    /// </summary>
    public struct Enumerator : IEnumerator<PdfPortfolioFolder> {

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private readonly PdfPortfolioFolderCollection collection;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private readonly int version;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private int index;
      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      private PdfPortfolioFolder? current;

      internal Enumerator(PdfPortfolioFolderCollection collection) {
        this.collection = collection;
        // The version is captured here; any change to the collection after this point makes
        // MoveNext throw.
        this.version = collection.version;
        this.index = -1;
        this.current = null;
      }

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      internal int Index => this.index;
      /// <summary>
      /// Gets the element in the collection at the current position of the enumerator.
      /// </summary>
      /// <value>The element in the collection at the current position of the enumerator.</value>
      public PdfPortfolioFolder Current => this.current!;

      /// <summary>
      /// Advances the enumerator to the next element of the collection.
      /// </summary>
      /// <returns><see langword="true"/> if the enumerator was successfully advanced to the next
      /// element; <see langword="false"/> if the enumerator has passed the end of the collection.</returns>
      public bool MoveNext() {
        if (this.version != this.collection.version) {
          throw new InvalidOperationException("The collection was modified after the enumerator was created.");
        }

        // A null current means either not started (index -1) or already past the end; the end
        // stays final until Reset.
        if (this.current == null) {
          if (this.index == -1) {
            this.current = this.collection.parentFolder.Child;
          }
          else {
            return false;
          }
        }
        else {
          this.current = this.current.Next;
        }
        // Index is advanced even on the last failed step, so after the end it equals the item
        // count, which CountCore relies on.
        ++this.index;

        return this.current != null;
      }
      /// <inheritdoc/>
      public void Dispose() { }

      [DebuggerBrowsable(DebuggerBrowsableState.Never)]
      object System.Collections.IEnumerator.Current {
        get {
          // Index equal to Count means the enumerator has run past the last element.
          if (this.index == -1 || this.index == this.collection.Count) {
            throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
          }
          return Current!;
        }
      }

      /// <inheritdoc/>
      void System.Collections.IEnumerator.Reset() {
        if (this.version != this.collection.version) {
          throw new InvalidOperationException("The collection was modified after the enumerator was created.");
        }

        this.index = -1;
        this.current = null;
      }
    }

    #endregion
  }
}
