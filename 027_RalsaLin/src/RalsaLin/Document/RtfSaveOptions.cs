/*
 * Holds the RTF save settings, mainly the text encoding, and saves a document by wrapping the
 * caller's stream in a writer with that encoding and running the RTF writer strategy over it.
 */
namespace RalsaLin.Document {
  using RalsaLin.Document.Rtf;
  using System.Diagnostics;

  public sealed class RtfSaveOptions: SaveOptions {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    System.Text.Encoding encoding = new System.Text.UTF8Encoding(false);
    bool cep;

    public bool ExportPictureWithMetafile {
      // Always reports true, and the setter ignores assigned values.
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
        throw new System.ArgumentNullException("document");
      if(stream == null)
        throw new System.ArgumentNullException("stream");
      // The writer is flushed, not disposed, so the caller's stream stays open.
      var textWriter = new System.IO.StreamWriter(stream, this.encoding);
      new RtfDocumentWriterStrategy(new RtfWriter(textWriter), document, this).Write();
      textWriter.Flush();
    }

    public override string ContentType {
      get {
        return "application/rtf";
      }
    }

    internal override bool CopyToMemoryStream {
      get {
        return true;
      }
    }
  }
}
