/*
 * Root type for loaded fonts: subclasses supply the backing file, the format and the byte-level
 * Save to a stream, while this base derives the font URI from the file and adds a save-to-path
 * that chooses the file extension from the format.
 */
using RalsaLin.Drawing.Text.Fonts.IO;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts
{
  internal abstract class Font
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract RalsaLin.Drawing.Text.Fonts.IO.FontFile FileCore { get; }

    public RalsaLin.Drawing.Text.Fonts.IO.FontFile File => this.FileCore;

    public abstract FontFormat Format { get; }

    public virtual bool IsCollection => false;

    public virtual bool IsGlyph => false;

    public virtual Uri FontUri => this.File?.Uri;

    public abstract void Save(Stream fileStream);

    public void Save(string path)
    {
      // The extension follows the format, so "out/a.bin" saved as an OpenType font is written to
      // "out/a.otf"; formats with no mapping keep the path's own extension. File.Create overwrites
      // an existing file.
      using (FileStream fileStream = System.IO.File.Create(System.IO.Path.ChangeExtension(path, Font.GetFileExtension(this.Format) ?? System.IO.Path.GetExtension(path))))
        this.Save((Stream) fileStream);
    }

    public sealed override string ToString() => this.FontUri?.ToString() ?? base.ToString();

    /// <summary>
    /// The bitmap formats share ".ttf" with TrueType; any other format returns null so the caller
    /// can fall back.
    /// </summary>
    private static string GetFileExtension(FontFormat fontFormat)
    {
      switch (fontFormat)
      {
        case FontFormat.CompositeFamily:
          return ".CompositeFont";
        case FontFormat.TrueType:
        case FontFormat.Bitmap:
        case FontFormat.BitmapApple:
          return ".ttf";
        case FontFormat.TrueTypeOpenCollection:
          return ".ttc";
        case FontFormat.OpenType:
          return ".otf";
        default:
          return (string) null;
      }
    }
  }
}
