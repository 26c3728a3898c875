/*
 * Root of the object model: DocumentObject.Document and DocumentObject.Section climb parent links,
 * and the Document lookup stops at an instance of this class. It holds document-wide settings as
 * plain fields with no validation: default font, paragraph format, properties, sections and
 * language.
 */
namespace External.Rendering.DocumentObjectModel
{
  using System.Diagnostics.Contracts;
  using System.Collections.Generic;

  /// <summary>
  /// The root element of the document object model.
  /// </summary>
  internal sealed class Document : DocumentObject
  {
    public Document()
    {}

    /// <summary>
    /// Gets or sets the default font.
    /// </summary>
    public Font DefaultFont
    {
      get { return defaultFont; }
      set { defaultFont = value; }
    }

    public ParagraphFormat DefaultFormat
    {
      get { return defaultFormat; }
      set { defaultFormat = value; }
    }

    public DocumentProperties DocumentProperties
    {
      get { return documentProperties; }
      set { documentProperties = value; }
    }

    public Unit DefaultTabStop
    {
      // When no tab stop was ever assigned, this returns default(Unit). Check HasDefaultTabStop to
      // tell that case apart from an explicit value.
      get { return defaultTabStop.GetValueOrDefault(); }
      set { defaultTabStop = value; }
    }

    public bool HasDefaultTabStop
    {
      get
      {
        return defaultTabStop.HasValue;
      }
    }

    public Sections Sections
    {
      get { return sections; }
      set { sections = value; }
    }

    public bool HeaderFootersInFront
    {
      get { return headerFootersInFront; }
      set { headerFootersInFront = value; }
    }

    /// <summary>
    /// Gets or sets the default language of the document.
    /// </summary>
    public string Language
    {
      get { return language; }
      set { language = value; }
    }

    Font defaultFont;
    ParagraphFormat defaultFormat;
    /// <summary>
    /// The field is nullable so that "never set" stays distinct from any real Unit; every
    /// assignment through the setter makes it set.
    /// </summary>
    Unit? defaultTabStop;
    Sections sections;
    DocumentProperties documentProperties;
    bool headerFootersInFront;
    string language;
  }
}
