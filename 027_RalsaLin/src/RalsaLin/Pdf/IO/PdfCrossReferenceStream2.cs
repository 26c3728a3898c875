using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using IO = System.IO;
using RalsaLin.IO;
using RalsaLin.Pdf.Common;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using ArgumentOutOfRangeException = System.ArgumentOutOfRangeException;
using Messages = RalsaLin.Messages;
using Action = System.Action;
using Array = System.Array;
using BitConverter = System.BitConverter;
using Delegate = System.Delegate;
using Enumerable = System.Linq.Enumerable;
using Exception = System.Exception;
using IFormatProvider = System.IFormatProvider;
using System.Diagnostics;

namespace RalsaLin.Pdf.IO
{
  /// <summary>
  /// Represents the cross-reference table by using a cross-reference stream.
  /// </summary>
  internal sealed partial class PdfCrossReferenceStream : PdfFileObject, IPdfFileTrailer
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;                                         //the cross-reference stream
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfFileObjectCollection fileObjects;                              //references file objects (not used in a document)
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfCrossReferenceSection crossReferenceSection;                            //the cross-reference section
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfCrossReferenceStreamData data;                                          //the decoded stream data
    // /Size
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo SizeEntryInfo = new PdfDictionaryEntryInfo("Size", PdfValueTypes.Number, PdfAllowedStreams.XRef, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int size = -1;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int entryLength = -1;
    // /Index
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo IndexEntryInfo = new PdfDictionaryEntryInfo("Index", PdfValueTypes.Array, PdfAllowedStreams.XRef, PdfVersion.PDF_1_0, PdfValueOptions.Direct);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfArrayItemInfo IndexItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, PdfAllowedStreams.XRef, PdfValueOptions.Required | PdfValueOptions.Direct);
    // /Prev
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new PdfDictionaryEntryInfo("Prev", PdfValueTypes.Number, PdfAllowedStreams.XRef, PdfVersion.PDF_1_0, PdfValueOptions.Direct);
    // /W
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo WEntryInfo = new PdfDictionaryEntryInfo("W", PdfValueTypes.Array, PdfAllowedStreams.XRef, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfArrayItemInfo WItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, PdfAllowedStreams.XRef, PdfValueOptions.Required | PdfValueOptions.Direct);
    // To the PdfFileTrailer:
    // /Root
    // /Encrypt
    // /Info
    // /ID
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static IEnumerable<PdfDictionaryEntryInfo> FileRelatedEntryInfos
    {
      get
      {
        yield return PdfDictionary.TypeEntryInfo;
        yield return SizeEntryInfo;
        yield return IndexEntryInfo;
        yield return PrevEntryInfo;
        yield return WEntryInfo;
        yield return PdfFileTrailer.EncryptEntryInfo;
        yield return PdfFileTrailer.IDEntryInfo;
        foreach (PdfDictionaryEntryInfo entryInfo in PdfStream.AllEntryInfos)
          yield return entryInfo;
      }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly ICollection<PdfName> FileRelatedKeys = new HashSet<PdfName>(FileRelatedEntryInfos.Select(i => i.Key));
    /// <summary>
    /// Initializes a new instance of the <see cref="PdfCrossReferenceStream"/> class with an existing dictionary.
    /// </summary>
    internal PdfCrossReferenceStream(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
    {
      this.dictionary = dictionary;
      this.dictionary.AttachedObject = this;
      this.fileObjects = fileObjects;
      if (this.fileObjects != null)
        this.fileObjects.SetRoot(this.dictionary);
    }
    /// <summary>
    /// Initializes a new instance of the <see cref="PdfCrossReferenceStream"/> class with a new dictionary. Also initializes a file object.
    /// </summary>
    internal PdfCrossReferenceStream(PdfFileSection fileSection)
    {
      this.dictionary = PdfStream.Create().Dictionary; //the Type=XRef, Size and W entries are created in Write
      this.dictionary.AttachedObject = this;
      this.fileObjects = new PdfFileObjectCollection(fileSection);
      this.fileObjects.SetRoot(dictionary);
      this.fileObjects.Create(dictionary.ParentStream);
    }
    /// <summary>
    /// Initializes a new instance of the <see cref="PdfCrossReferenceStream"/> class with a new dictionary original to a PDF document trailer. The parent stream is created in the referenced file objects.
    /// </summary>
    internal PdfCrossReferenceStream(PdfFileObjectCollection trailerFileObjects)
    {
      this.dictionary = PdfStream.Create().Dictionary;
      this.dictionary.AttachedObject = this; //to mark it as a PdfCrossReferenceStream trailer
      trailerFileObjects.Create(dictionary.ParentStream);
    }
    /// <summary>
    /// Returns the dictionary of this stream object.
    /// </summary>
    internal override PdfBasicCollection Source
    {
      get { return dictionary; }
    }
    /// <summary>
    /// Returns the dictionary of this stream object.
    /// </summary>
    internal override PdfDictionary Dictionary
    {
      get { return dictionary; }
    }
    /// <summary>
    /// Returns value indicating if this instance is a root file trailer (not a document trailer).
    /// </summary>
    private protected override bool IsRoot
    {
      get { return fileObjects != null; }
    }
    /// <summary>
    /// Returns the file objects of either the file trailer (file) or the trailer which this stream is an object of (document).
    /// </summary>
    internal override PdfFileObjectCollection FileObjects
    {
      get { return fileObjects ?? base.FileObjects; }
    }
    /// <summary>
    /// Gets the cross reference section from this stream.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfCrossReferenceSection CrossReferenceSection
    {
      get { return crossReferenceSection; }
    }
    internal override PdfObjectType Type
    {
      get { return this.GetTypeValue(true, PdfObjectType.XRef); }
      set { this.SetTypeValue(value, true, PdfObjectType.XRef); }
    }
    /// <summary>
    /// Gets or sets the size of the cross reference section.
    /// </summary>
    /// <exception cref="ArgumentOutOfRangeException"><paramref name="value"/> is less than 0.</exception>
    public int Size
    {
      get { return dictionary.GetValue<PdfInteger>(SizeEntryInfo)!.Value; }
      internal set
      {
        if (value < 0)
          throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
        dictionary[SizeEntryInfo] = PdfInteger.Create(value);
      }
    }
    /// <summary>
    /// Gets or sets the cross reference subsections defined by an array of pairs of numbers. If it is not set, a default value is used: a single subsection [0, size].
    /// </summary>
    public PdfArray? Index
    {
      get
      {
        var t = (PdfArray?)dictionary[IndexEntryInfo];
        return ValidateIndexEntry(t, dictionary);
      }
      internal set
      {
        dictionary[IndexEntryInfo] = ValidateIndexEntry(value, dictionary);
      }
    }
    /// <summary>
    /// Gets or sets the byte offset of the previous cross reference section.
    /// </summary>
    public long? Prev
    {
      get { return dictionary.GetValue<PdfInteger>(PrevEntryInfo)?.LongValue; }
      internal set
      {
        if (value < 0)
          throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
        dictionary[PrevEntryInfo] = value.HasValue ? PdfInteger.Create(value.Value) : null;
      }
    }
    /// <summary>
    /// Gets or sets the types of fields in each cross reference section item. 
    /// The first number is the size of the default type 1 (if all zeros, it is 1); 
    /// the second number is the number of bytes that are required to specify the offset in a file or the object number; 
    /// the third number is the maximum number of bytes that are required for field 3 (the generation number or the object index).
    /// </summary>
    public PdfArray W
    {
      get
      {
        var t = (PdfArray)dictionary[WEntryInfo]!;
        return ValidateWEntry(t, dictionary);
      }
      internal set { dictionary[WEntryInfo] = ValidateWEntry(value, dictionary); }
    }
    /// <summary>
    /// Gets the root dictionary if this is a new file trailer.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfDictionary? Root
    {
      get { return (PdfDictionary?)dictionary[PdfFileTrailer.RootEntryInfo]; }
    }
    /// <summary>
    /// Gets the encrypt dictionary if this is a new file trailer.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfDictionary? Encrypt
    {
      get { return PdfFileTrailer.GetEncryptEntry(dictionary); }
    }
    /// <summary>
    /// Gets the info dictionary if this is a new file trailer.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfDictionary? Info
    {
      get { return (PdfDictionary?)dictionary[PdfFileTrailer.InfoEntryInfo]; }
    }
    /// <summary>
    /// Gets the array of ID:s if this is a new file trailer.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfArray? ID
    {
      get { return PdfFileTrailer.GetIDEntry(this, dictionary); }
    }
    /// <summary>
    /// Reads the stream.
    /// </summary>
    internal void Read(bool allowOverlap)
    {
      var fieldSizes = new PdfIntegerCollection(W, WItemInfo).ToArray();
      if (fieldSizes.Length != 3 || fieldSizes.Any(s => s < 0))
        throw new InvalidDataException("The W entry of the cross-reference stream is invalid.");
      entryLength = fieldSizes.Sum();
      size = (int)Size;
      if (size < 0)
        throw new InvalidDataException("The Size entry of the cross-reference stream is invalid.");
      int entryCount = 0;

      var index = Index;
      List<PdfCrossReferenceSubsection> subsections = new List<PdfCrossReferenceSubsection>();
      if (index != null)
      {
        var indexArrayItems = new PdfIntegerCollection(index, IndexItemInfo);
        if (indexArrayItems.Count % 2 != 0)
          throw new InvalidDataException("The Index entry of the cross-reference stream is invalid.");
        long position = 0;
        for (int i = 0, c = indexArrayItems.Count; i < c; i += 2)
        {
          int firstObjectNumber = indexArrayItems[i];
          int numberOfEntries = indexArrayItems[i + 1];
          if (firstObjectNumber < 0 || numberOfEntries < 0)
            throw new InvalidDataException("The Index entry of the cross-reference stream is invalid.");
          entryCount = checked(entryCount + numberOfEntries);
          subsections.Add(new PdfCrossReferenceSubsection(firstObjectNumber, numberOfEntries, position));
          position = checked(position + (long)entryLength * numberOfEntries);
        }
      }
      else
      {
        entryCount = size;
        subsections.Add(new PdfCrossReferenceSubsection(0, size, 0));
      }
      crossReferenceSection = new PdfCrossReferenceSection(subsections, allowOverlap, entryLength);
      data = new PdfCrossReferenceStreamData(fieldSizes, entryLength, entryCount);
      using (var stream = dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
        data.Read(stream);
    }
    /// <summary>
    /// Prepares the stream for a write procedure. 
    /// </summary>
    internal void Write()
    {
      //reset flags for a new stream (clone)
      Type = PdfObjectType.XRef;

      //calculate W, Index and adjust accordingly the section offsets of the section, set stream's data
      var fieldSizes = crossReferenceSection.CalculateFieldSizes();
      entryLength = fieldSizes.Sum();
      W = new PdfIntegerCollection(PdfArray.Create(3), WItemInfo) { fieldSizes[0], fieldSizes[1], fieldSizes[2] }.Items;
      Size = size;
      int entryCount = 0;
      if (crossReferenceSection.Count > 1 || crossReferenceSection[0].FirstObjectNumber != 0)
      {
        var indexArrayItems = new PdfIntegerCollection(PdfArray.Create(crossReferenceSection.Count * 2), IndexItemInfo);
        long position = 0;
        foreach (var subsection in crossReferenceSection)
        {
          indexArrayItems.Add(subsection.FirstObjectNumber);
          int numberOfEntries = subsection.Count;
          entryCount += numberOfEntries;
          indexArrayItems.Add(numberOfEntries);
          subsection.FirstEntryPosition = position;
          position += entryLength * numberOfEntries;
        }
        Index = indexArrayItems.Items;
      }
      else
      {
        entryCount = crossReferenceSection.Size;
      }

      data = new PdfCrossReferenceStreamData(fieldSizes, entryLength, entryCount);
      foreach (var section in crossReferenceSection)
        for (int i = 0; i < section.Count; i++)
          data.WriteEntry(section[i]);

      //write
      PdfStream stream = dictionary.ParentStream;
      var flateDecoder = (PdfFlateDecodeFilter)stream.Filters.AddFilter(PdfFilterType.FlateDecode);
      flateDecoder.Predictor = 12;
      flateDecoder.Columns = entryLength;
      using (var dataStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
        data.Write(dataStream);
      stream.DecodedLength = null;
      data = null; //free memory
    }
    /// <summary>
    /// Sets cross reference section and the information about its size which is not a part of it.
    /// </summary>
    internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1)
    {
      this.crossReferenceSection = crossReferenceSection;
      this.size = size >= 0 ? size : this.crossReferenceSection.Size;
    }
    internal bool TryGetEntry(int objectNumber, out PdfCrossReferenceEntry entry)
    {
      if (crossReferenceSection.TryGetEntry(objectNumber, out var section, out int index))
      {
        entry = section[index];
        if (!entry.IsDefined)
        {
          section.SetEntry(index, entry = (PdfCrossReferenceEntry)data.ReadEntry(section.FirstEntryPosition + index * entryLength));
          if (data.IsAllUsed) //cleanup memory
            data = null;
        }
        return true;
      }
      entry = new PdfCrossReferenceEntry();
      return false;
    }
    internal override void Seal()
    {
      if (fileObjects != null || dictionary.ContainsKey(PdfFileTrailer.RootEntryInfo.Key))
      {
        //likely work with a file trailer
        dictionary.ParentStream.IndirectParent.SetShallowReadOnly();
        dictionary.SetReadOnly(FileRelatedKeys);
      }
      else
      {
        dictionary.ParentStream.IndirectParent.SetDeepReadOnly();
      }
    }
    public override string ToString()
    {
      return Messages.Format("<< Type={0} Size={1} >>", Type, Size);
    }
    /// <summary>
    /// A helper method which validates the value of the Index entry.
    /// </summary>
    private static PdfArray? ValidateIndexEntry(PdfArray? value, PdfDictionary dictionary)
    {
      return value;
    }
    /// <summary>
    /// A helper method which validates the value of the W entry.
    /// </summary>
    private static PdfArray ValidateWEntry(PdfArray value, PdfDictionary dictionary)
    {
      return value;
    }
    #region PdfCrossReferenceStreamData
    private sealed partial class PdfCrossReferenceStreamData
    {
      private readonly byte[] data;
      private readonly int[] w;
      private readonly int entryCount;
      private int currentEntryCount;
      private long position;
      public PdfCrossReferenceStreamData(int[] w, int entryLength, int entryCount)
      {
        this.w = w;
        this.entryCount = entryCount;
        data = new byte[checked(entryLength * this.entryCount)];
      }
      public bool IsAllUsed { get { return currentEntryCount == entryCount; } }
      public PdfCrossReferenceEntry ReadEntry(long position)
      {
        this.position = position;
        var entry = new PdfCrossReferenceEntry((PdfCrossReferenceEntryType)(ReadByte(w[0]) + 1), ReadInt64(w[1]), ReadUInt16(w[2]));
        currentEntryCount++;
        return entry;
      }
      private byte ReadByte(int length)
      {
        return length > 0 ? data[position++] : (byte)1;
      }
      private ushort ReadUInt16(int length)
      {
        int value = 0;
        while (length > 0)
          value |= data[position++] << ((--length) * 8);
        return (ushort)value;
      }
      private long ReadInt64(int length)
      {
        long value = 0;
        while (length > 0)
          value |= (long)data[position++] << ((--length) * 8);
        return value;
      }
      public void WriteEntry(PdfCrossReferenceEntry entry)
      {
        WriteByte((byte)(entry.EntryType - 1), w[0]);
        WriteInt64(entry.ByteOffsetOrObjectNumber, w[1]);
        WriteUInt16(entry.generationNumberOrObjectIndex, w[2]);
        currentEntryCount++;
      }
      private void WriteByte(byte value, int length)
      {
        if (length > 0)
          data[position++] = value;
      }
      private void WriteInt64(long value, int length)
      {
        while (length > 0)
          data[position++] = (byte)(value >> ((--length) * 8));
      }
      private void WriteUInt16(ushort value, int length)
      {
        while (length > 0)
          data[position++] = (byte)(value >> ((--length) * 8));
      }
      public void Read(Stream stream)
      {
        stream.ReadByteArray(data);
      }
      public void Write(Stream stream)
      {
        stream.Write(data, 0, data.Length);
      }
    }
    #endregion
    #region IPdfFileTrailer
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfDictionary IPdfFileTrailer.Root
    {
      get { return Root; }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfDictionary? IPdfFileTrailer.Encrypt
    {
      get { return Encrypt; }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfDictionary? IPdfFileTrailer.Info
    {
      get { return Info; }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfArray? IPdfFileTrailer.ID
    {
      get { return ID; }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfDictionary IPdfFileTrailer.Source
    {
      get { return dictionary; }
    }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfFileObjectCollection IPdfFileTrailer.FileObjects
    {
      get { return fileObjects ?? base.FileObjects; }
    }
    void IPdfFileTrailer.Seal()
    {
      Seal();
    }
    #endregion
  }
}
