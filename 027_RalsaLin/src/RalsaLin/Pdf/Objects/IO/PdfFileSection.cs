namespace RalsaLin.Pdf.Objects.IO
{
  using System;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Linq;
  using RalsaLin.Pdf.IO;
  using RalsaLin.Pdf.Objects.IO.Serialization;

  /// <summary>
  /// Defines the base class for file sections.
  /// </summary>
  internal abstract class PdfFileSection
  {
    /// <summary>
    /// Gets the type of the cross-referrence table.
    /// </summary>
    /// <value>The cross-referrence table type.</value>
    public abstract PdfCrossReferenceType CrossReferenceType { get; }

    /// <summary>
    /// Creates a new incremental builder.
    /// </summary>
    /// <param name="document">The <see cref="PdfDocument" /> to write.</param>
    /// <param name="file">The underlying <see cref="PdfFile" />.</param>
    /// <returns>A <see cref="PdfFileIncrementalWriteBuilder" />.</returns>
    internal abstract RalsaLin.Pdf.IO.FileBuilders.PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(
      PdfDocument document,
      PdfFile file);

    /// <summary>
    /// Gets the cross-reference section.
    /// </summary>
    /// <value>The cross-reference section.</value>
    public abstract PdfCrossReferenceSection CrossReferenceSection { get; }

    /// <summary>
    /// Provides the backing storage for <see cref="PdfFileSection.Documents" />.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFileDocumentCollection documents;

    /// <summary>
    /// Provides the backing storage for <see cref="PdfFileSection.ObjectStreams" />.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFileObjectStreamCollection objectStreams;

    /// <summary>
    /// Provides the backing storage for <see cref="PdfFileSection.PreviousSection" />.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFileSection previousSection;

    /// <summary>
    /// The section whose trailer refers to this section as its previous section.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFileSection nextSection;

    /// <summary>
    /// Gets the underlying <see cref="PdfFile" />.
    /// </summary>
    /// <value>A <see cref="PdfFile" />.</value>
    public PdfFile File
    { get; private set; }

    /// <summary>
    /// Gets or sets the state of this section.
    /// </summary>
    /// <value>A <see cref="PdfFileSectionState" />.</value>
    public PdfFileSectionState State
    { get; private set; }

    /// <summary>
    /// Gets the collections of <see cref="PdfDocument" />s defined in this section.
    /// </summary>
    /// <value>A <see cref="PdfFileDocumentCollection" />.</value>
    public PdfFileDocumentCollection Documents
    { get { return this.documents ?? (this.documents = new PdfFileDocumentCollection(this)); } }

    /// <summary>
    /// Gets the collection of <see cref="PdfObjectStream" />s.
    /// </summary>
    /// <value>A <see cref="PdfFileObjectStreamCollection" />.</value>
    public PdfFileObjectStreamCollection ObjectStreams
    { get { return this.objectStreams ?? (this.objectStreams = new PdfFileObjectStreamCollection(this)); } }

    /// <summary>
    /// Gets the trailer.
    /// </summary>
    /// <value>The trailer.</value>
    public IPdfFileTrailer Trailer
    { get { return this.TrailerCore; } }

    /// <summary>
    /// Gets the trailer.
    /// </summary>
    /// <value>The trailer.</value>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract IPdfFileTrailer TrailerCore
    { get; }

    /// <summary>
    /// Gets the start position of the cross-reference section this object represents.
    /// </summary>
    /// <value>A non-negative <see cref="long" />.</value>
    public long CrossReferenceSectionStart
    { get; protected set; }

    /// <summary>
    /// Takes the first element of the trailer's ID array, the value fixed when the file was
    /// created.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfString TrailerCreationID
    { get { return this.Trailer.ID.GetValue<PdfString>(0, PdfFileTrailer.IDItemInfo); } }

    /// <summary>
    /// Gets the depth of this section in the cross-reference section chain.
    /// </summary>
    /// <value>A <see cref="int" />.</value>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int Depth
    { get; private set; }

    /// <summary>
    /// Trailer keys that describe the file itself rather than its content.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal abstract ICollection<PdfName> TrailerFileRelatedKeys { get; }

    /// <summary>
    /// The position of the first byte of this section.
    /// <para>If the value is negative this section was not read or initialized yet.</para>
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private long position = -1;

    /// <summary>
    /// The length of this section, in bytes.
    /// <para>If the value is negative this section was not read or initialized yet.</para>
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private long length = -1;

    /// <summary>
    /// Highest object number bound plus one for this section; negative until the section is read or
    /// written.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int size = -1;

    internal PdfFileSection(PdfFile file, PdfFileSectionState state)
    {
      this.File = file;
      this.State = state;
    }

    /// <summary>
    /// True once a size has been set; before that GetFileObjectId skips this section entirely.
    /// </summary>
    public bool IsCrossReferenceAvailable { get { return this.size >= 0; } }

    public int Size { get { return this.size; } }

    public bool PreviousSectionInitialized { get; private set; }

    /// <summary>
    /// Gets the previous cross-reference section.
    /// </summary>
    /// <value>A <see cref="PdfFileSection" />.</value>
    public PdfFileSection PreviousSection
    {
      get
      {
        if (this.Trailer != null && !this.PreviousSectionInitialized)
        {
          // Set before reading so a re-entrant access during ReadPreviousSection cannot start a
          // second read.
          this.PreviousSectionInitialized = true;
          this.previousSection = this.ReadPreviousSection();
        }
        return this.previousSection;
      }
    }

    /// <summary>
    /// Gets the previous section that is located before this section in the file.
    /// </summary>
    /// <value>A <see cref="PdfFileSection" />.</value>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual PdfFileSection PreviousDocumentSection
    {
      get
      {
        // Sections chained by Prev need not lie in file order; walk back until one starts at or
        // before this one.
        if (this.PreviousSection == null || this.PreviousSection.Position <= this.Position)
          return this.PreviousSection;

        return this.PreviousSection.PreviousDocumentSection;
      }
    }

    /// <summary>
    /// Gets the end position of this and all previous sections.
    /// </summary>
    /// <value>A <see cref="long" />.</value>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal long EndPosition
    {
      get
      {
        var maxEndPosition = 0L;
        // Takes the maximum rather than the last end, because an earlier revision may sit after a
        // later one in the file.
        for (var section = this; section != null; section = section.PreviousSection)
          maxEndPosition = Math.Max(maxEndPosition, section.Position + section.Length);

        return maxEndPosition;
      }
    }

    /// <summary>
    /// Gets or sets the position of this section.
    /// </summary>
    /// <value>The position in number of bytes from the beginning of the file.</value>
    public long Position
    {
      get { return this.position; }
      protected set { this.position = value; }
    }

    /// <summary>
    /// Gets length of the section, in bytes.
    /// </summary>
    /// <value>A <see cref="long" /> representing the length of the section, in bytes.</value>
    public long Length
    {
      get { return this.length; }
      protected set { this.length = value; }
    }

    protected virtual PdfDictionary XRefStmDictionary
    { get { return null; } }

    /// <summary>
    /// Reads the cross-reference section and the trailer from the file.
    /// </summary>
    public void Read()
    {
      var reader = this.File.Reader;

      // Position and Length must bracket the bytes actually consumed, including the footer, so
      // Truncate can cut exactly here.
      this.Position = reader.Position;

      // Reads the section and the trailer
      this.ReadCrossReferenceSectionAndTrailer();

      // Reads footer.
      this.CrossReferenceSectionStart = reader.ReadFileFooter().GetValueOrDefault();

      this.Length = reader.Position - this.Position;

      // Uses the larger of the section count and trailer Size so objects listed in either stay
      // addressable.
      this.SetSize(Math.Max(this.CrossReferenceSection.Size, this.Trailer.Size));

      // Must run before sealing the trailer, since it removes references to objects that were not
      // defined in the file.
      this.UpdateAndRemoveUndefinedObjects();

      // The trailer is sealed without decryption and without a current object id, as the trailer
      // itself is never encrypted.
      using (this.File.Reader.SetDoNotDecrypt())
      {
        using (this.File.Reader.ResetCurrentObjectId())
          this.Trailer.Seal();
      }

      this.State = PdfFileSectionState.Initialized;
    }

    /// <summary>
    /// Writes the cross-referrence section and the trailer.
    /// </summary>
    /// <param name="writer">The <see cref="PdfFileWriter" />.</param>
    public void Write(PdfFileWriter writer)
    {
      this.Position = this.WriteCrossReferenceSectionAndTrailer(writer);

      // Writes footer.
      writer.WriteFileFooter(this.CrossReferenceSectionStart = this.Position - this.File.Header.Position);

      this.Length = writer.Position - this.Position;
      this.State = PdfFileSectionState.Initialized;
    }

    internal static PdfFileSection CreateReadingSection(long crossReferenceSectionStart, PdfFile file)
    {
      var reader = file.Reader;

      reader.SetPosition(crossReferenceSectionStart);

      // In lenient mode leading whitespace and comments before the section are tolerated.
      if (reader.Settings.isNotStrict)
        reader.SkipWhiteSpacesAndComments();

      // Loops until a digit or 'x' is seen; ReplaceNextCharacter either substitutes '0' or raises
      // invalid data.
      while (true)
      {
        var next = reader.PeekByte();

        // A digit starts "n g obj" of a cross-reference stream; 'x' starts the "xref" keyword of a
        // table.
        if (next >= '0' && next <= '9')
          return new PdfFileStreamReferenceSection(file, PdfFileSectionState.Reading);

        if (next == 'x')
          return new PdfFileTableReferenceSection(file, PdfFileSectionState.Reading, PdfCrossReferenceType.Table);

        reader.ReplaceNextCharacter(
          "PDF cross-reference section must either start with 'xref' keyword or an object number of a cross-reference stream.",
          reader.PeekByte(),
          "x" + PdfCharInfo.Digits,
          '0');
      }
    }

    protected abstract PdfFileSection CreateReadingSection();

    protected PdfCrossReferenceStream ReadCrossReferenceStream(long byteOffset, PdfFileObjectCollection trailerFileObjects, bool isRoot = true)
    {
      var reader = this.File.Reader;

      var streamId = reader.ReadIndirectObjectId(byteOffset);
      var obj = trailerFileObjects[streamId];
      // The stream object is given a temporary table entry so it can be resolved while its own
      // cross-reference data is still being read.
      using (trailerFileObjects.SetTemporaryTableEntry(obj, byteOffset - this.File.Header.Position))
      {
        reader.ReadRootIndirectObject(byteOffset, obj, isRoot);

        // Only the root stream attaches to the trailer objects; a hybrid XRefStm stream gets null.
        var result = new PdfCrossReferenceStream(((PdfStream)obj.Value).Dictionary, isRoot ? trailerFileObjects : null);

        result.Read(reader.Settings.isNotStrict);

        return result;
      }
    }

    /// <summary>
    /// Reads the cross-reference section and the trailer from the file.
    /// </summary>
    protected abstract void ReadCrossReferenceSectionAndTrailer();

    /// <summary>
    /// Writes the cross-reference section and the trailer.
    /// </summary>
    /// <returns>
    /// The position in number of bytes from the beginning of the file right after the cross-reference section and trailer.
    /// </returns>
    protected abstract long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer);

    internal void ReadIndirectObject(PdfIndirectObject obj)
    {
      var fileId = obj.FileObjectId;
      if (fileId == null)
        throw new InvalidOperationException(Messages.CannotReadObjectFileClosed("PdfDocument", "Load"));

      switch (fileId.EntryType)
      {
        case PdfCrossReferenceEntryType.Table:
          this.File.Reader.ReadIndirectObject(this.File.Header.Position + fileId.ByteOffset, obj);
          break;

        case PdfCrossReferenceEntryType.Stream:
          var objectStream = this.ObjectStreams[fileId.ObjectStreamObjectNumber];
          // An object stream is parsed once on first use and then serves every object it holds.
          if (objectStream.ShouldRead)
            objectStream.Read(this.File.Reader.Settings);

          objectStream.ReadIndirectObject(obj);
          break;

        default:
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// Gets the file object identifier of an object.
    /// </summary>
    /// <param name="objectNumber">The object number to get file object number for.</param>
    /// <returns>The <see cref="PdfFileObjectIdentifier" />.</returns>
    internal PdfFileObjectIdentifier GetFileObjectId(int objectNumber)
    {
      for (var section = this; section != null; section = section.PreviousSection)
      {
        // Object numbers at or above a section's size are not in that section, so the search moves
        // to older sections.
        if (objectNumber >= section.size)
          continue;

        // The newest section defining the number wins; older entries are shadowed.
        var fileId = section.GetFileObjectIdCore(objectNumber);
        if (fileId != null)
          return fileId;
      }

      return null;
    }

    protected abstract PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber);

    internal IEnumerable<PdfFileObjectIdentifier> GetFreeReusableFileObjectIds()
    {
      var fileId = this.GetFileObjectId(0);
      if (null == fileId)
        yield break;

      // Follows the free-list chain from object 0; a zero next number ends it, and a missing entry
      // stops the walk.
      for (var objectNumber = fileId.NextFreeObjectNumber; objectNumber > 0; )
      {
        fileId = this.GetFileObjectId(objectNumber);
        if (fileId == null)
        {
          objectNumber = -1;
          continue;
        }

        objectNumber = fileId.NextFreeObjectNumber;
        // Entries at the maximum generation are still followed but are not offered for reuse.
        if (fileId.GenerationNumber < PdfCrossReferenceEntry.MaxGenerationNumber)
          yield return fileId;
      }
    }

    internal IEnumerable<int> GetUndefinedObjectNumbers()
    {
      // Object 0 is the free-list head, so undefined numbers start at 1.
      for (int i = 1; i < this.size; i++)
      {
        if (this.GetFileObjectId(i) == null)
          yield return i;
      }
    }

    internal PdfFileSection Truncate()
    {
      var endPosition = this.EndPosition;

      // Removes all new object from writer.
      for (var section = this.File.LastSection; section != null; section = section.PreviousSection)
      {
        // Only sections starting at or past the retained end are dropped; their documents are
        // cleared and depth marked -1.
        if (section.Position < endPosition)
          continue;

        section.Documents.Clear();
        section.Depth = -1;
      }

      this.Depth = 0;
      this.UpdateAllPreviousDepth();

      // Cuts the stream after all retained revisions, discarding later incremental updates.
      this.File.Stream.SetLength(endPosition);

      return this;
    }

    internal void SetPreviousSection(PdfFileSection value)
    {
      this.PreviousSectionInitialized = true;
      this.previousSection = value;

      this.UpdateAllPreviousDepth();
    }

    private void UpdateAllPreviousDepth()
    {
      var depth = this;
      var section = depth.previousSection;

      while (section != null)
      {
        section.Depth = (depth.Depth + 1);
        depth = section;
        // Uses the property so uninitialized previous sections are read and numbered too.
        section = depth.PreviousSection;
      }
    }

    /// <summary>
    /// Reads and initializes the previous cross-reference section.
    /// </summary>
    /// <returns>The <see cref="PdfFileSection" /> or null.</returns>
    private PdfFileSection ReadPreviousSection()
    {
      var prev = this.Trailer.Prev;

      if (prev == null)
        return null;

      var prevPosition = this.File.Header.Position + prev.Value;
      // A Prev pointing back into the chain would loop forever, so it is treated as having no
      // previous section.
      if (this.IsPositionInChain(prevPosition))
        return null;

      using (this.File.Reader.SetPosition(prevPosition))
      {
        // Lenient mode detects the section kind from the bytes; strict mode assumes the same kind
        // as this section.
        var section = this.File.Reader.Settings.isNotStrict ? CreateReadingSection(this.File.Reader.Position, this.File) : this.CreateReadingSection();

        section.Depth = (this.Depth + 1);
        section.Read();

        // Rechecked after reading because lenient parsing may move the actual start away from the
        // Prev offset.
        if (this.IsPositionInChain(section.Position))
          return null;

        // Links forward so IsPositionInChain can walk from older sections to newer ones.
        section.nextSection = this;
        return section;
      }
    }

    private bool IsPositionInChain(long sectionPosition)
    {
      for (var section = this; section != null; section = section.nextSection)
      {
        if (section.Position == sectionPosition)
          return true;
      }

      return false;
    }

    protected void SetSize(int value)
    {
      this.size = value;
    }

    private void UpdateAndRemoveUndefinedObjects()
    {
      // Nothing to remove unless some trailer objects turned out to be new, that is undefined in
      // the file.
      if (this.Trailer.FileObjects.UpdateNew() <= 0)
        return;

      this.Trailer.Source.RemoveAllTransparent(UndefinedObjectPredicate);
      this.XRefStmDictionary?.RemoveAllTransparent(UndefinedObjectPredicate);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly Predicate<PdfBasicObject> UndefinedObjectPredicate = o => o.IsIndirect && ((PdfIndirectObject)o).IsNew;
  }
}
