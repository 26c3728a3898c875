/*
 * Single glyph font that may belong to a collection. Subclasses supply raw metrics, strings and
 * glyph tables. This base derives line metrics, a numeric version, a collection-aware URI and an
 * ordering between fonts. It also lazily builds and caches adjusted data, PDF info and a
 * descriptor. Subsetting goes through the abstract Subset and Save, which return an in-memory byte
 * array.
 */
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Fonts.IO;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace RalsaLin.Drawing.Text.Fonts
{
  internal abstract class GlyphFont : Font
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private GlyphFontAdjustedData adjustedData;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFontInfo pdfFontInfo;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private FontDescriptor fontDescriptor;
    /// <summary>
    /// Matches a number at the end of the text: either a whole string of the form digits.digits, or
    /// whitespace followed by digits with an optional fraction. For "Version 1.05" the match is "
    /// 1.05", which Float parsing accepts despite the leading space.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly Regex versionRegex = new Regex("((\\A\\d+\\.\\d+)|(\\s\\d+(\\.\\d+)?))\\z", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.CultureInvariant);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected abstract CollectionGlyphFont CollectionCore { get; }

    /// <summary>
    /// Built on first read and reused by later reads of this instance; the same pattern backs
    /// PdfFontInfo and FontDescriptor.
    /// </summary>
    public GlyphFontAdjustedData AdjustedData => this.adjustedData ?? (this.adjustedData = new GlyphFontAdjustedData(this));

    public sealed override bool IsCollection => base.IsCollection;

    public sealed override bool IsGlyph => true;

    public CollectionGlyphFont Collection => this.CollectionCore;

    public int IndexInCollection
    {
      get
      {
        // Linear search by reference identity; returns -1 when there is no collection or when this
        // object is not one of its entries.
        CollectionGlyphFont collectionGlyphFont = this.Collection;
        if (collectionGlyphFont == null)
          return -1;
        int fontCount = collectionGlyphFont.FontCount;
        for (int index = 0; index < fontCount; ++index)
        {
          if (object.ReferenceEquals((object) collectionGlyphFont[index], (object) this))
            return index;
        }
        return -1;
      }
    }

    public sealed override Uri FontUri
    {
      get
      {
        if (this.Collection != (CollectionGlyphFont) null)
        {
          Uri fontUri = base.FontUri;
          if (fontUri != (Uri) null)
          {
            int numArray = this.IndexInCollection;
            if (numArray > 0)
              return new Uri(fontUri.GetComponents(UriComponents.AbsoluteUri, UriFormat.SafeUnescaped) + "#" + numArray.ToString((IFormatProvider) NumberFormatInfo.InvariantInfo));
          }
        }
        return base.FontUri;
      }
    }

    protected abstract bool UseTypographicLineMetrics { get; }

    internal abstract int Ascender { get; }

    internal abstract int Descender { get; }

    protected abstract int LineGap { get; }

    protected abstract int MacAscender { get; }

    protected abstract int MacDescender { get; }

    protected abstract int MacLineGap { get; }

    protected abstract int Win32Ascender { get; }

    protected abstract int Win32Descender { get; }

    /// <summary>
    /// Derived from the Mac metrics, never negative. Mac ascender 1800, descender -400 and gap 100
    /// give 2300; Win32 ascender 1900 plus descender 500 gives 2400, so the result clamps from -100
    /// to 0.
    /// </summary>
    protected virtual int Win32LineGap => Math.Max(this.MacAscender - this.MacDescender + this.MacLineGap - (this.Win32Ascender + this.Win32Descender), 0);

    /// <summary>
    /// The typographic branch subtracts Descender while the Win32 branch adds it. Ascender 1638
    /// with Descender -410 gives 2048, and Win32 values 1900 and 500 give 2400.
    /// </summary>
    public virtual int Height => !this.UseTypographicLineMetrics ? this.Win32Ascender + this.Win32Descender : this.Ascender - this.Descender;

    public virtual int Baseline => !this.UseTypographicLineMetrics ? this.Win32Ascender : this.Ascender;

    public virtual double BaselineWithHalfLineGap => !this.UseTypographicLineMetrics ? (double) this.Win32Ascender + (double) this.Win32LineGap * 0.5 : (double) this.Ascender + (double) this.LineGap * 0.5;

    public virtual int LineSpacing => !this.UseTypographicLineMetrics ? this.Win32Ascender + this.Win32Descender + this.Win32LineGap : this.Ascender - this.Descender + this.LineGap;

    public abstract int CapsHeight { get; }

    public abstract int XHeight { get; }

    public abstract int UnderlinePosition { get; }

    public abstract int UnderlineThickness { get; }

    public abstract int StrikethroughPosition { get; }

    public abstract int StrikethroughThickness { get; }

    public abstract bool Symbol { get; }

    public abstract int UnitsPerEm { get; }

    public abstract int GlyphCount { get; }

    public abstract ICharacterToGlyphProvider CharacterToGlyph { get; }

    internal abstract void ExtractStyleWeightStretch(out FontStyle style, out FontWeight weight, out FontStretch stretch, out bool isWWSConformant, out bool isMalformed, out StyleSimulations win32Styles);

    public abstract IEnumerable<KeyValuePair<CultureInfo, string>> GetStrings(FontStringId stringId);

    public virtual bool IsVariable => false;

    public double Version
    {
      get
      {
        // Returns 0.0 when no version string exists or its text does not end in a number.
        string s = LocalizedStringsHelper.GetEnglishOrHighestEntry(this.GetStrings(FontStringId.VersionString), true, false).Value;
        if (!string.IsNullOrEmpty(s))
        {
          Match match = GlyphFont.versionRegex.Match(s);
          if (match.Success)
            return double.Parse(match.Value, NumberStyles.Float, (IFormatProvider) CultureInfo.InvariantCulture);
        }
        return 0.0;
      }
    }

    internal abstract IGlyphMetricsProvider NumberOfContours { get; }

    public abstract IGlyphMetricsProvider AdvanceWidths { get; }

    public abstract IGlyphMetricsProvider AdvanceHeights { get; }

    public abstract IGlyphMetricsProvider LeftSideBearings { get; }

    public abstract IGlyphMetricsProvider RightSideBearings { get; }

    public abstract IGlyphMetricsProvider TopSideBearings { get; }

    public abstract IGlyphMetricsProvider BottomSideBearings { get; }

    public abstract IGlyphMetricsProvider DistancesFromHorizontalBaselineToBlackBoxBottom { get; }

    public abstract Panose1 Panose { get; }

    public abstract byte Charset { get; }

    public virtual ushort EmbeddingRightsOpenType => 0;

    public virtual FontEmbeddingRight EmbeddingRights
    {
      get => FontEmbeddingRight.RestrictedLicense;
    }

    public abstract GlyphFont Subset(ICollection<ushort> glyphs);

    /// <summary>
    /// Subset builds a new font for the given glyphs; it is serialized to memory and the bytes are
    /// returned.
    /// </summary>
    public byte[] ComputeSubset(ICollection<ushort> glyphs)
    {
      GlyphFont subset = this.Subset(glyphs);
      using (MemoryStream temporaryStream = new MemoryStream())
      {
        subset.Save((Stream) temporaryStream);
        return temporaryStream.ToArray();
      }
    }

    public abstract void SaveSubsetPdf(Stream fileStream, bool isSimpleFont, ICollection<int> glyphs);

    /// <summary>
    /// Orders fonts by higher Version first, then by the greater file URI, compared
    /// case-insensitively. If both tie, the lower collection index wins. The same object is never
    /// higher than itself.
    /// </summary>
    public bool IsOfHigherPriorityThan(GlyphFont other)
    {
      if (this == other)
        return false;
      int versionOrder = Math.Sign(this.Version - other.Version);
      if (versionOrder > 0)
        return true;
      if (versionOrder < 0)
        return false;
      RalsaLin.Drawing.Text.Fonts.IO.FontFile file1 = this.File;
      RalsaLin.Drawing.Text.Fonts.IO.FontFile file2 = other.File;
      StringComparison ignoreCaseInvariant = StringComparison.InvariantCultureIgnoreCase;
      int uriOrder = Uri.Compare(file1.Uri, file2.Uri, UriComponents.AbsoluteUri, UriFormat.SafeUnescaped, ignoreCaseInvariant);
      if (uriOrder > 0)
        return true;
      if (uriOrder < 0)
        return false;
      int indexDifference = this.IndexInCollection - other.IndexInCollection;
      return indexDifference < 0;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfFontInfo PdfFontInfo => this.pdfFontInfo ?? (this.pdfFontInfo = this.CreatePdfFontInfo());

    protected abstract PdfFontInfo CreatePdfFontInfo();

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal FontDescriptor FontDescriptor => this.fontDescriptor ?? (this.fontDescriptor = this.CreateFontDescriptor());

    protected abstract FontDescriptor CreateFontDescriptor();
  }
}
