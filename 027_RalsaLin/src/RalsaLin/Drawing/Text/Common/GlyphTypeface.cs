/*
 * Describes one font file, identified by its source URI and the style simulations applied to it,
 * and reads all font data from a CanonicalGlyphTypeface. FontUri, StyleSimulations and ToString
 * are answered from the identifier field alone. Style axes, glyph count, embedding rights,
 * metrics, the character map, localized name tables, the font stream and subsetting all go through
 * GetCanonical(). The canonical object starts null when built from a URI and can be assigned later
 * through IGlyphTypeface._canonical. Equality and hashing are delegated to the shared EqualsCore
 * and GetHashCodeCore helpers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Legacy;

namespace RalsaLin.Drawing.Text.Common {
 sealed class GlyphTypeface : IGlyphTypeface, IEquatable<IGlyphTypeface>, IEquatable<GlyphTypeface> {
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  readonly GlyphTypefaceIdentifier id;
  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  CanonicalGlyphTypeface canonical;

  public GlyphTypeface(Uri typefaceSource)
   : this(typefaceSource, StyleSimulations.None) {
  }

  public GlyphTypeface(Uri typefaceSource, StyleSimulations styleSimulations)
   : this(new GlyphTypefaceIdentifier(typefaceSource, styleSimulations), null) {
  }

  internal GlyphTypeface(GlyphTypefaceIdentifier id, CanonicalGlyphTypeface canonical) {
   this.id = id;
   this.canonical = canonical;
  }

  #region IGlyphTypeface members

  #region IGlyphTypeface.Identifier

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  GlyphTypefaceIdentifier IGlyphTypeface._id {
   get {
    return this.id;
   }
  }

  #endregion

  #region IGlyphTypeface._canonical

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  CanonicalGlyphTypeface IGlyphTypeface._canonical {
   get {
    return this.canonical;
   }
   set {
    this.canonical = value;
   }
  }

  #endregion

  #region IGlyphTypeface.IsCanonical

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool IGlyphTypeface.IsCanonical {
   get {
    // Instances of this class report themselves as non-canonical.
    return false;
   }
  }

  #endregion

  #endregion

  #region Identification

  public Uri FontUri {
   get {
    return this.id.FontUri;
   }
  }

  public StyleSimulations StyleSimulations {
   get {
    return this.id.StyleSimulations;
   }
  }

  #endregion

  #region Axes

  public FontStyle Style {
   get {
    // Style, Weight and Stretch each read one part of the canonical typeface's axes.
    return this.GetCanonical().Axes.Style;
   }
  }

  public FontWeight Weight {
   get {
    return this.GetCanonical().Axes.Weight;
   }
  }

  public FontStretch Stretch {
   get {
    return this.GetCanonical().Axes.Stretch;
   }
  }

  #endregion

  #region Attributes

  public bool Symbol {
   get {
    return this.GetCanonical().Symbol;
   }
  }

  #endregion

  #region Glyphs

  public int GlyphCount {
   get {
    return this.GetCanonical().GlyphCount;
   }
  }

  #endregion

  #region FontEmbeddingRight

  public FontEmbeddingRight EmbeddingRights {
   get {
    return this.GetCanonical().EmbeddingRights;
   }
  }

  #endregion

  #region FontDescriptor

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  internal FontDescriptor FontDescriptor {
   get {
    return this.GetCanonical().FontDescriptor;
   }
  }

  #endregion

  #region Version

  public double Version {
   get {
    return this.GetCanonical().Version;
   }
  }

  #endregion

  #region Height

  public double Height {
   get {
    return this.GetCanonical().Height;
   }
  }

  #endregion

  #region Baseline

  public double Baseline {
   get {
    return this.GetCanonical().Baseline;
   }
  }

  #endregion

  #region CapsHeight

  public double CapsHeight {
   get {
    return this.GetCanonical().CapsHeight;
   }
  }

  #endregion

  #region XHeight

  public double XHeight {
   get {
    return this.GetCanonical().XHeight;
   }
  }

  #endregion

  #region UnderlinePosition

  public double UnderlinePosition {
   get {
    return this.GetCanonical().UnderlinePosition;
   }
  }

  #endregion

  #region UnderlineThickness

  public double UnderlineThickness {
   get {
    return this.GetCanonical().UnderlineThickness;
   }
  }

  #endregion

  #region StrikethroughPosition

  public double StrikethroughPosition {
   get {
    return this.GetCanonical().StrikethroughPosition;
   }
  }

  #endregion

  #region StrikethroughThickness

  public double StrikethroughThickness {
   get {
    return this.GetCanonical().StrikethroughThickness;
   }
  }

  #endregion

  #region CharacterToGlyphMap

  public IDictionary<int, ushort> CharacterToGlyphMap {
   get {
    // The mapping from character codes to glyph indices is the Map of the canonical
    // CharacterToGlyph object.
    return this.GetCanonical().CharacterToGlyph.Map;
   }
  }

  #endregion

  #region GlyphMetrics

  #region AdvanceWidths

  public IDictionary<ushort, double> AdvanceWidths {
   get {
    // Each metric property passes one canonical metric table to GetGlyphMetrics, which returns a
    // dictionary keyed by ushort glyph index; GetCanonical is called twice per access.
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().AdvanceWidths);
   }
  }

  public IDictionary<ushort, double> AdvanceHeights {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().AdvanceHeights);
   }
  }

  #endregion

  #region LeftSideBearings

  public IDictionary<ushort, double> LeftSideBearings {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().LeftSideBearings);
   }
  }

  public IDictionary<ushort, double> RightSideBearings {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().RightSideBearings);
   }
  }

  public IDictionary<ushort, double> TopSideBearings {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().TopSideBearings);
   }
  }

  public IDictionary<ushort, double> BottomSideBearings {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().BottomSideBearings);
   }
  }

  public IDictionary<ushort, double> DistancesFromHorizontalBaselineToBlackBoxBottom {
   get {
    return this.GetCanonical().GetGlyphMetrics(this.GetCanonical().DistancesFromHorizontalBaselineToBlackBoxBottom);
   }
  }

  #endregion

  #endregion

  #region StandardFontNames

  public IDictionary<CultureInfo, string> FamilyNames {
   get {
    // Localized name tables come straight from the canonical typeface, keyed by CultureInfo.
    return this.GetCanonical().FamilyNames;
   }
  }

  public IDictionary<CultureInfo, string> Win32FamilyNames {
   get {
    return this.GetCanonical().Win32FamilyNames;
   }
  }

  public IDictionary<CultureInfo, string> FaceNames {
   get {
    return this.GetCanonical().FaceNames;
   }
  }

  public IDictionary<CultureInfo, string> Win32FaceNames {
   get {
    return this.GetCanonical().Win32FaceNames;
   }
  }

  #endregion

  #region ExtendedFontNames

  /// <summary>
  /// The extended name tables follow the same pattern as the standard names above.
  /// </summary>
  public IDictionary<CultureInfo, string> VersionStrings {
   get {
    return this.GetCanonical().VersionStrings;
   }
  }

  public IDictionary<CultureInfo, string> Descriptions {
   get {
    return this.GetCanonical().Descriptions;
   }
  }

  public IDictionary<CultureInfo, string> ManufacturerNames {
   get {
    return this.GetCanonical().ManufacturerNames;
   }
  }

  public IDictionary<CultureInfo, string> DesignerNames {
   get {
    return this.GetCanonical().DesignerNames;
   }
  }

  public IDictionary<CultureInfo, string> DesignerUrls {
   get {
    return this.GetCanonical().DesignerUrls;
   }
  }

  public IDictionary<CultureInfo, string> VendorUrls {
   get {
    return this.GetCanonical().VendorUrls;
   }
  }

  public IDictionary<CultureInfo, string> LicenseDescriptions {
   get {
    return this.GetCanonical().LicenseDescriptions;
   }
  }

  public IDictionary<CultureInfo, string> Copyrights {
   get {
    return this.GetCanonical().Copyrights;
   }
  }

  public IDictionary<CultureInfo, string> Trademarks {
   get {
    return this.GetCanonical().Trademarks;
   }
  }

  public IDictionary<CultureInfo, string> SampleTexts {
   get {
    return this.GetCanonical().SampleTexts;
   }
  }

  #endregion

  #region FontStream

  public System.IO.Stream GetFontStream() {
   // The stream comes from the canonical typeface and is handed back without wrapping.
   return this.GetCanonical().GetFontStream();
  }

  #endregion

  #region Subsetting

  public byte[] ComputeSubset(ICollection<ushort> glyphs) {
   // The glyph index collection is forwarded unchanged, and the resulting bytes come from the
   // canonical typeface.
   return this.GetCanonical().ComputeSubset(glyphs);
  }

  #endregion

  #region Equality members

  public bool Equals(GlyphTypeface other) {
   return this.EqualsCore(other);
  }

  public override bool Equals(object obj) {
   GlyphTypeface other = obj as GlyphTypeface;
   // Any object that is not a GlyphTypeface, null included, is unequal here.
   return other == null ? false : this.EqualsCore(other);
  }

  public override int GetHashCode() {
   return this.GetHashCodeCore();
  }

  #endregion

  #region ToString

  public override string ToString() {
   // Uses only the identifier, so the text form does not need canonical data.
   return this.id.ToString();
  }

  #endregion

  #region IEquatable<IGlyphTypeface> members

  bool IEquatable<IGlyphTypeface>.Equals(IGlyphTypeface other) {
   // Allows comparison with any IGlyphTypeface implementation through the shared EqualsCore.
   return this.EqualsCore(other);
  }

  #endregion
 }
}
