namespace RalsaLin.Document {
  using RalsaLin.Document.Rtf;
  using System.Diagnostics;

  public sealed class RtfSaveOptions: SaveOptions {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    System.Text.Encoding encoding = System.Text.Encoding.UTF8;
    bool cep;

    /// <summary>
    /// Always reports true, so pictures are always exported with a metafile; values assigned here
    /// are ignored.
    /// </summary>
    public bool ExportPictureWithMetafile {
      get { return true; }
      set {}
    }

    public System.Text.Encoding Encoding {
      get {
        return this.encoding;
      }
      set {
        this.encoding = value;
      }
    }

    internal override void Save(DocumentModel document, System.IO.Stream stream, string path) {
      if(document == null)
        Error.ArgumentNull("document");
      if(path == null)
        Error.ArgumentNull("path");
      // The shared instance is overwritten on every save, so both settings are copied in again
      // each time rather than carried over from an earlier call.
      var options = RtfExportOptions.Instance;
      options.Encoding = this.encoding;
      options.ExportPictureWithMetafile = this.ExportPictureWithMetafile;
      RtfExporter exporter = new RtfExporter(document, stream, options);
      exporter.Export();
    }

    public override string ContentType {
      get {
        return DocumentFormatFilter.GetDialogFilter(DocumentFormat.Rtf);
      }
    }

    internal override bool CopyToMemoryStream {
      get {
        return true;
      }
    }
  }
}
