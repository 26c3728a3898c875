/*
 * Wraps a developer-extensions dictionary holding two required, direct entries: BaseVersion, a
 * name mapped to PdfVersion, and ExtensionLevel, an integer. The static constructor registers a
 * factory with PdfBasicCollection so that existing dictionaries can be wrapped in this class.
 * Every instance attaches itself to its dictionary, and its properties read and write that
 * dictionary directly.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
  internal sealed class PdfDeveloperExtensions : PdfObject
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfName ADBEName = PdfName.Intern("ADBE");
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BaseVersionEntryInfo = new PdfDictionaryEntryInfo(
      "BaseVersion",
      PdfValueTypes.Name,
      PdfVersion.PDF_1_0,
      PdfValueOptions.Required | PdfValueOptions.Direct);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ExtensionLevelEntryInfo = new PdfDictionaryEntryInfo(
      "ExtensionLevel",
      PdfValueTypes.Number,
      PdfVersion.PDF_1_0,
      PdfValueOptions.Required | PdfValueOptions.Direct);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;

    /// <summary>
    /// Registration happens when the type is first initialized, and it lets the collection layer
    /// build this wrapper from a bare dictionary.
    /// </summary>
    static PdfDeveloperExtensions()
    {
      PdfBasicCollection.RegisterAttachedObjectFactory(
        PdfObjectFactory.FromDictionary(dictionary => new PdfDeveloperExtensions(dictionary)));
    }

    private PdfDeveloperExtensions(PdfDictionary dictionary)
    {
      this.dictionary = dictionary;
      // Attaching links the dictionary back to this wrapper, so the same dictionary can yield this
      // instance later.
      this.dictionary.AttachedObject = this;
    }

    /// <summary>
    /// Builds a new dictionary and fills both required entries at once, so the result is complete
    /// from the start.
    /// </summary>
    public PdfDeveloperExtensions(PdfVersion baseVersion, int extensionLevel) : this(PdfDictionary.Create(2))
    {
      BaseVersion = baseVersion;
      ExtensionLevel = extensionLevel;
    }

    internal override PdfBasicCollection Source => dictionary;

    internal override PdfDictionary Dictionary => dictionary;

    public PdfVersion BaseVersion
    {
      // Reads the entry as a PdfName, maps it through PdfEnum and returns .Value.
      get => PdfEnum.GetEnum<PdfVersion>((PdfName)dictionary[BaseVersionEntryInfo]).Value;
      set => dictionary[BaseVersionEntryInfo] = PdfEnum.GetName(value);
    }

    public int ExtensionLevel
    {
      get => dictionary.GetValue<PdfInteger>(ExtensionLevelEntryInfo).Value;
      set => dictionary[ExtensionLevelEntryInfo] = PdfInteger.Create(value);
    }
  }
}
