namespace External.Rendering.Extensions
{
  using External.Rendering.DocumentObjectModel;
  using External.Fonts;
  using External.Rendering;

#pragma warning disable 1591
  /// <summary>
  /// Base class of all (Document-to-outputformat) converters.
  /// </summary>
  internal abstract class DocumentBuilder
  {
    /// <summary>
    /// Each builder creates its own typeface cache and font descriptor stock. Renderers made from
    /// it share these instances.
    /// </summary>
    protected DocumentBuilder(System.Uri fontsBaseUri, double metafileScaleFactor, string defaultFileName)
    {
      // Create typeface objects for all fonts used in the document.
      this.TypefaceCache = new TypefaceCache(fontsBaseUri);

      // Create font descriptors for all fonts known by the PDF renderer.
      this.FontDescriptors = new FontDescriptorStock();

      this.DefaultFileName = defaultFileName;
      this.MetafileScaleFactor = metafileScaleFactor;
    }

    public abstract Document Build();

    public abstract void WriteXpsDocumentProperties(System.IO.Packaging.PackageProperties xpsDocumentProperties);

    public TypefaceCache TypefaceCache { get; private set; }

    public FontDescriptorStock FontDescriptors { get; private set; }

    public double MetafileScaleFactor { get; private set; }

    public string DefaultFileName { get; private set; }

    /// <summary>
    /// The default is true. Derived builders override it to report otherwise.
    /// </summary>
    public virtual bool IsFullScreen
    {
      get { return true; }
    }
  }
#pragma warning restore 1591
}
