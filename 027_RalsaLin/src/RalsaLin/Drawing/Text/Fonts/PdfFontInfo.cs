/*
 * Snapshot of the values a PDF writer needs for one font: format, glyph mapping, widths, embedding
 * rights, descriptor metrics and flags. The two save operations are kept as delegates, so callers
 * can write the whole font or a PDF subset without holding the font object itself.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts
{
  internal sealed class PdfFontInfo
  {
    /// <summary>
    /// Captured from the constructor. Save and SaveSubsetPdf simply invoke them with the caller's
    /// arguments.
    /// </summary>
    private readonly Action<Stream> save;
    private readonly Action<Stream, bool, ICollection<int>> saveSubsetPdf;

    public double PdfUnitFactor { get; }

    public bool Symbol { get; }

    public FontFormat Format { get; }

    public ICharacterToGlyphProvider CharacterToGlyphMap { get; }

    public IGlyphMetricsProvider AdvanceWidths { get; }

    public ushort EmbeddingRights { get; }

    public PdfFontInfo(
      FontFormat format,
      bool symbol,
      ICharacterToGlyphProvider characterToGlyphMap,
      int unitsPerEm,
      IGlyphMetricsProvider advanceWidths,
      ushort embeddingRights,
      Action<Stream> save,
      Action<Stream, bool, ICollection<int>> saveSubsetPdf,
      string fontName,
      PdfFontInfo.FontFlags flags,
      int xMin,
      int yMin,
      int xMax,
      int yMax,
      int italicAngle,
      int ascent,
      int descent,
      int capHeight,
      int stemV,
      string fontFamily,
      FontStretch? fontStretch,
      FontWeight? fontWeight,
      int? leading,
      int? xHeight,
      int? stemH,
      int? avgWidth,
      int? maxWidth,
      int? missingWidth)
    {
      // Scales font units to a 1000-unit em. For example, 2048 units per em gives 0.48828125 and
      // 1000 gives 1. Zero gives positive infinity, because the division is done in double.
      this.PdfUnitFactor = 1000.0 / (double) unitsPerEm;
      this.Symbol = symbol;
      this.Format = format;
      this.CharacterToGlyphMap = characterToGlyphMap;
      this.AdvanceWidths = advanceWidths;
      this.EmbeddingRights = embeddingRights;
      this.save = save;
      this.saveSubsetPdf = saveSubsetPdf;
      this.FontName = fontName;
      this.Flags = flags;
      this.XMin = xMin;
      this.YMin = yMin;
      this.XMax = xMax;
      this.YMax = yMax;
      this.ItalicAngle = italicAngle;
      this.Ascent = ascent;
      this.Descent = descent;
      this.CapHeight = capHeight;
      this.StemV = stemV;
      this.FontFamily = fontFamily;
      this.FontStretch = fontStretch;
      this.FontWeight = fontWeight;
      this.Leading = leading;
      this.XHeight = xHeight;
      this.StemH = stemH;
      this.AvgWidth = avgWidth;
      this.MaxWidth = maxWidth;
      this.MissingWidth = missingWidth;
    }

    public void Save(Stream fileStream) => this.save(fileStream);

    public void SaveSubsetPdf(Stream fileStream, bool isSimpleFont, ICollection<int> glyphs) => this.saveSubsetPdf(fileStream, isSimpleFont, glyphs);

    public string FontName { get; }

    public PdfFontInfo.FontFlags Flags { get; }

    public int XMin { get; }

    public int YMin { get; }

    public int XMax { get; }

    public int YMax { get; }

    public int ItalicAngle { get; }

    public int Ascent { get; }

    public int Descent { get; }

    public int CapHeight { get; }

    public int StemV { get; }

    public string FontFamily { get; }

    public FontStretch? FontStretch { get; }

    public FontWeight? FontWeight { get; }

    /// <summary>
    /// These nullable metrics stay null when the constructor is given no value for them.
    /// </summary>
    public int? Leading { get; }

    public int? XHeight { get; }

    public int? StemH { get; }

    public int? AvgWidth { get; }

    public int? MaxWidth { get; }

    public int? MissingWidth { get; }

    /// <summary>
    /// Combinable bit values. The set bits sit at positions 1, 2, 3, 4, 6, 7, 17, 18 and 19,
    /// counting from 1.
    /// </summary>
    [Flags]
    public enum FontFlags
    {
      None = 0,
      FixedPitch = 1,
      Serif = 2,
      Symbolic = 4,
      Script = 8,
      Nonsymbolic = 32, // 0x00000020
      Italic = 64, // 0x00000040
      AllCap = 65536, // 0x00010000
      SmallCap = 131072, // 0x00020000
      ForceBold = 262144, // 0x00040000
    }
  }
}
