/*
 * Supplies a sub-dictionary through IPdfDictionaryProvider in one of two ways. One reads and
 * writes the entry described by entryInfo inside another PdfObject's dictionary, obtaining an
 * editable dictionary only when a non-null value must be stored. The other wraps one fixed
 * dictionary that cannot be replaced. Stream entries are handled by exposing the stream's own
 * dictionary and storing the stream back.
 */
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
  internal abstract class PdfDictionaryProvider : IPdfDictionaryProvider
  {
    private readonly PdfDictionaryEntryInfo entryInfo;

    public static IPdfDictionaryProvider Create(
      PdfObject source,
      PdfDictionaryEntryInfo entryInfo)
      => new PdfDictionaryEntryProvider(source, entryInfo);

    public static IPdfDictionaryProvider Create(PdfDictionary dictionary)
      => new PdfDictionaryInstanceProvider(dictionary);

    protected PdfDictionaryProvider(PdfDictionaryEntryInfo entryInfo)
    {
      this.entryInfo = entryInfo;
    }

    protected abstract PdfObject Source { get; }

    /// <summary>
    /// May be null when the source object has no dictionary yet; the getter and setter below both
    /// check for this.
    /// </summary>
    protected virtual PdfDictionary SourceDictionary => Source.Dictionary;

    protected virtual PdfDictionary GetEditableSourceDictionary()
    {
      return SourceDictionary ?? Source.GetProviderEditableDictionary();
    }

    public PdfDictionary Dictionary
    {
      get
      {
        PdfBasicObject obj = SourceDictionary?[entryInfo];
        // A stream entry yields the stream's dictionary, so callers always get a PdfDictionary.
        return obj?.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)obj).Dictionary : (PdfDictionary)obj;
      }
      set
      {
        // Clearing an entry that cannot exist is a no-op, which avoids creating an editable
        // dictionary only to leave it empty.
        if ((value == null) && (SourceDictionary == null))
          return;

        // StreamOrSelf stores the owning stream when value is a stream's dictionary, which keeps
        // the stream form the getter unwraps.
        GetEditableSourceDictionary()[entryInfo] = value?.StreamOrSelf;
      }
    }

    /// <summary>
    /// True when the entry's declared type allows a stream, so callers know to create a stream
    /// dictionary.
    /// </summary>
    public bool CreateStreamDictionary => entryInfo.Type.HasType(PdfBasicObjectType.Stream);

    private sealed class PdfDictionaryEntryProvider : PdfDictionaryProvider
    {
      private readonly PdfObject source;

      public PdfDictionaryEntryProvider(PdfObject source, PdfDictionaryEntryInfo entryInfo) : base(entryInfo)
      {
        this.source = source;
      }

      protected override PdfObject Source => source;
    }

    private sealed class PdfDictionaryInstanceProvider : IPdfDictionaryProvider
    {
      private readonly PdfDictionary dictionary;

      public PdfDictionaryInstanceProvider(PdfDictionary dictionary)
      {
        this.dictionary = dictionary;
      }

      public PdfDictionary Dictionary
      {
        get => dictionary;
        // This provider's dictionary is fixed at construction, so any assignment throws.
        set => throw new System.NotSupportedException();
      }

      public bool CreateStreamDictionary => dictionary.IsStreamDictionary;
    }
  }
}
